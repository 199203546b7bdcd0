<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDACmain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDACmain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.QuickLinksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitialSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HostConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollectionDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModeSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PassthroughToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelPrintingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblAdministrator = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripBlank = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickLinksToolStripMenuItem, Me.ActionsToolStripMenuItem, Me.OrdersToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'QuickLinksToolStripMenuItem
        '
        Me.QuickLinksToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InitialSettingsToolStripMenuItem})
        Me.QuickLinksToolStripMenuItem.Name = "QuickLinksToolStripMenuItem"
        Me.QuickLinksToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.QuickLinksToolStripMenuItem.Text = "S&tart"
        '
        'InitialSettingsToolStripMenuItem
        '
        Me.InitialSettingsToolStripMenuItem.Name = "InitialSettingsToolStripMenuItem"
        Me.InitialSettingsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.InitialSettingsToolStripMenuItem.Text = "&Initial Settings"
        '
        'ActionsToolStripMenuItem
        '
        Me.ActionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HostConnectToolStripMenuItem, Me.CollectionDeviceToolStripMenuItem, Me.ModeSettingsToolStripMenuItem, Me.PassthroughToolStripMenuItem, Me.LabelPrintingToolStripMenuItem})
        Me.ActionsToolStripMenuItem.Name = "ActionsToolStripMenuItem"
        Me.ActionsToolStripMenuItem.Size = New System.Drawing.Size(88, 20)
        Me.ActionsToolStripMenuItem.Text = "&Maintenance"
        '
        'HostConnectToolStripMenuItem
        '
        Me.HostConnectToolStripMenuItem.Name = "HostConnectToolStripMenuItem"
        Me.HostConnectToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.HostConnectToolStripMenuItem.Text = "Host Connect"
        '
        'CollectionDeviceToolStripMenuItem
        '
        Me.CollectionDeviceToolStripMenuItem.Name = "CollectionDeviceToolStripMenuItem"
        Me.CollectionDeviceToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.CollectionDeviceToolStripMenuItem.Text = "Collection Device"
        '
        'ModeSettingsToolStripMenuItem
        '
        Me.ModeSettingsToolStripMenuItem.Name = "ModeSettingsToolStripMenuItem"
        Me.ModeSettingsToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ModeSettingsToolStripMenuItem.Text = "Mode Settings"
        '
        'PassthroughToolStripMenuItem
        '
        Me.PassthroughToolStripMenuItem.Name = "PassthroughToolStripMenuItem"
        Me.PassthroughToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.PassthroughToolStripMenuItem.Text = "Pass-through"
        '
        'LabelPrintingToolStripMenuItem
        '
        Me.LabelPrintingToolStripMenuItem.Name = "LabelPrintingToolStripMenuItem"
        Me.LabelPrintingToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.LabelPrintingToolStripMenuItem.Text = "Label Printing"
        '
        'OrdersToolStripMenuItem
        '
        Me.OrdersToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewHistoryToolStripMenuItem})
        Me.OrdersToolStripMenuItem.Name = "OrdersToolStripMenuItem"
        Me.OrdersToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.OrdersToolStripMenuItem.Text = "&Orders"
        '
        'ViewHistoryToolStripMenuItem
        '
        Me.ViewHistoryToolStripMenuItem.Name = "ViewHistoryToolStripMenuItem"
        Me.ViewHistoryToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ViewHistoryToolStripMenuItem.Text = "View History"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblAdministrator, Me.lblToolStripBlank, Me.lblMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 494)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(792, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblAdministrator
        '
        Me.lblAdministrator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblAdministrator.ForeColor = System.Drawing.Color.Black
        Me.lblAdministrator.Name = "lblAdministrator"
        Me.lblAdministrator.Size = New System.Drawing.Size(86, 17)
        Me.lblAdministrator.Text = "Administrator"
        '
        'lblToolStripBlank
        '
        Me.lblToolStripBlank.Name = "lblToolStripBlank"
        Me.lblToolStripBlank.Size = New System.Drawing.Size(43, 17)
        Me.lblToolStripBlank.Text = "            "
        '
        'lblMessage
        '
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(16, 17)
        Me.lblMessage.Text = "..."
        '
        'frmDACmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 516)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmDACmain"
        Me.Text = "CALRODOR Express"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ActionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HostConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrdersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollectionDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModeSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PassthroughToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblAdministrator As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripBlank As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents QuickLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelPrintingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InitialSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
