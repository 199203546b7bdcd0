''' <summary>
''' The program's start, as the application framework runs it.
''' </summary>
Public Class StartTests
    Public Sub New()
        Fresh()
    End Sub

    Private Shared Sub RunProgram(ByVal pcheck As Action)
        Dim objTimer As New Timer With {.Interval = 500}
        AddHandler objTimer.Tick, Sub()
                                      objTimer.Stop()
                                      pcheck()
                                  End Sub
        objTimer.Start()
        GetType(frmDACmain).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
    End Sub

    <Fact>
    Public Sub FreshMachineOpensInitialSettingsThenSavedSettingsOpenTheMainWindow()
        Dim blnSettingsShown As Boolean = False
        RunProgram(Sub()
                       Dim frmSettings = OpenForm(Of frmCALRODORSettings)()
                       blnSettingsShown = frmSettings IsNot Nothing AndAlso frmSettings.Visible
                       frmSettings.Close()
                   End Sub)
        Assert.True(blnSettingsShown)

        objSettings.strHostFTPSite = "127.0.0.1"
        objSettings.strCustNo = "001234"
        objSettings.blnNewVersion = False
        Assert.True(objSettings.SaveSettings(), objSettings.strError)
        gobjSettings = Nothing
        Dim strShown As String = ""
        RunProgram(Sub()
                       Dim frmMain = OpenForm(Of frmDACmain)()
                       If frmMain IsNot Nothing AndAlso frmMain.Visible Then
                           strShown = String.Join(",", frmMain.MdiChildren.Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name))
                           frmMain.Close()
                       End If
                   End Sub)
        Assert.Equal("frmCALRODORStart", strShown)
        Assert.True(Directory.Exists(gstrCALRODORPath & "\OrdersToExport"))
    End Sub
End Class
