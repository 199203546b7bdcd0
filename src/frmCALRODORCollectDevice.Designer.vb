<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODORCollectDevice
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODORCollectDevice))
        Me.grpScannerSettings = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnDeviceMan = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.txtCommPort = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.grpScannerDAta = New System.Windows.Forms.GroupBox
        Me.lbxCommMessages = New System.Windows.Forms.ListBox
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.cboScanTypes = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpMethod = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grpScannerSettings.SuspendLayout()
        Me.grpScannerDAta.SuspendLayout()
        Me.grpMethod.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpScannerSettings
        '
        Me.grpScannerSettings.Controls.Add(Me.Label3)
        Me.grpScannerSettings.Controls.Add(Me.btnDeviceMan)
        Me.grpScannerSettings.Controls.Add(Me.Label2)
        Me.grpScannerSettings.Controls.Add(Me.btnClear)
        Me.grpScannerSettings.Controls.Add(Me.Label1)
        Me.grpScannerSettings.Controls.Add(Me.btnTest)
        Me.grpScannerSettings.Controls.Add(Me.txtCommPort)
        Me.grpScannerSettings.Enabled = False
        Me.grpScannerSettings.Location = New System.Drawing.Point(12, 59)
        Me.grpScannerSettings.Name = "grpScannerSettings"
        Me.grpScannerSettings.Size = New System.Drawing.Size(256, 353)
        Me.grpScannerSettings.TabIndex = 0
        Me.grpScannerSettings.TabStop = False
        Me.grpScannerSettings.Text = "Scanner Settings"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 186)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(213, 81)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'btnDeviceMan
        '
        Me.btnDeviceMan.Location = New System.Drawing.Point(22, 112)
        Me.btnDeviceMan.Name = "btnDeviceMan"
        Me.btnDeviceMan.Size = New System.Drawing.Size(118, 20)
        Me.btnDeviceMan.TabIndex = 2
        Me.btnDeviceMan.Text = "&Device Manager"
        Me.btnDeviceMan.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(21, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(213, 86)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(84, 280)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(56, 20)
        Me.btnClear.TabIndex = 7
        Me.btnClear.Text = "Clea&r"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(157, 113)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Port"
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(22, 280)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(56, 20)
        Me.btnTest.TabIndex = 6
        Me.btnTest.Text = "&Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'txtCommPort
        '
        Me.txtCommPort.Location = New System.Drawing.Point(187, 110)
        Me.txtCommPort.Name = "txtCommPort"
        Me.txtCommPort.Size = New System.Drawing.Size(29, 20)
        Me.txtCommPort.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(676, 416)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 20)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(619, 416)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(56, 20)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'grpScannerDAta
        '
        Me.grpScannerDAta.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpScannerDAta.Controls.Add(Me.lbxCommMessages)
        Me.grpScannerDAta.Enabled = False
        Me.grpScannerDAta.Location = New System.Drawing.Point(274, 59)
        Me.grpScannerDAta.Name = "grpScannerDAta"
        Me.grpScannerDAta.Size = New System.Drawing.Size(478, 353)
        Me.grpScannerDAta.TabIndex = 1
        Me.grpScannerDAta.TabStop = False
        Me.grpScannerDAta.Text = "Scanner Data"
        '
        'lbxCommMessages
        '
        Me.lbxCommMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxCommMessages.FormattingEnabled = True
        Me.lbxCommMessages.HorizontalScrollbar = True
        Me.lbxCommMessages.Location = New System.Drawing.Point(8, 19)
        Me.lbxCommMessages.Name = "lbxCommMessages"
        Me.lbxCommMessages.Size = New System.Drawing.Size(463, 316)
        Me.lbxCommMessages.TabIndex = 0
        Me.lbxCommMessages.TabStop = False
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(11, 416)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 20)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "&Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(733, 416)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(18, 20)
        Me.btnHelp.TabIndex = 18
        Me.btnHelp.Text = "?"
        '
        'cboScanTypes
        '
        Me.cboScanTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanTypes.FormattingEnabled = True
        Me.cboScanTypes.Location = New System.Drawing.Point(101, 15)
        Me.cboScanTypes.Name = "cboScanTypes"
        Me.cboScanTypes.Size = New System.Drawing.Size(154, 21)
        Me.cboScanTypes.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Load Method"
        '
        'grpMethod
        '
        Me.grpMethod.Controls.Add(Me.Label5)
        Me.grpMethod.Controls.Add(Me.txtFilename)
        Me.grpMethod.Controls.Add(Me.Label4)
        Me.grpMethod.Controls.Add(Me.cboScanTypes)
        Me.grpMethod.Enabled = False
        Me.grpMethod.Location = New System.Drawing.Point(13, 7)
        Me.grpMethod.Name = "grpMethod"
        Me.grpMethod.Size = New System.Drawing.Size(739, 42)
        Me.grpMethod.TabIndex = 21
        Me.grpMethod.TabStop = False
        Me.grpMethod.Text = "Data Collection"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(266, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Filename"
        '
        'txtFilename
        '
        Me.txtFilename.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtFilename.Enabled = False
        Me.txtFilename.Location = New System.Drawing.Point(321, 15)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(248, 20)
        Me.txtFilename.TabIndex = 21
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'frmCALRODORCollectDevice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 465)
        Me.Controls.Add(Me.grpMethod)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.grpScannerDAta)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grpScannerSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCALRODORCollectDevice"
        Me.Text = "CALRODOR Express - Collection Device"
        Me.grpScannerSettings.ResumeLayout(False)
        Me.grpScannerSettings.PerformLayout()
        Me.grpScannerDAta.ResumeLayout(False)
        Me.grpMethod.ResumeLayout(False)
        Me.grpMethod.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpScannerSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCommPort As System.Windows.Forms.TextBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grpScannerDAta As System.Windows.Forms.GroupBox
    Friend WithEvents lbxCommMessages As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnDeviceMan As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents cboScanTypes As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpMethod As System.Windows.Forms.GroupBox
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
