<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODOROrderSheet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODOROrderSheet))
        Me.dgOS = New System.Windows.Forms.DataGridView()
        Me.btnDLSheets = New System.Windows.Forms.Button()
        Me.cboOrderSheet = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.cboOSDisplay = New System.Windows.Forms.ComboBox()
        Me.lblOSCustomer = New System.Windows.Forms.Label()
        Me.lblOSPath = New System.Windows.Forms.Label()
        CType(Me.dgOS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgOS
        '
        Me.dgOS.AllowUserToAddRows = False
        Me.dgOS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgOS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOS.Location = New System.Drawing.Point(12, 87)
        Me.dgOS.Name = "dgOS"
        Me.dgOS.Size = New System.Drawing.Size(696, 386)
        Me.dgOS.TabIndex = 0
        '
        'btnDLSheets
        '
        Me.btnDLSheets.Location = New System.Drawing.Point(282, 38)
        Me.btnDLSheets.Name = "btnDLSheets"
        Me.btnDLSheets.Size = New System.Drawing.Size(75, 23)
        Me.btnDLSheets.TabIndex = 20
        Me.btnDLSheets.Text = "Download"
        Me.btnDLSheets.UseVisualStyleBackColor = True
        '
        'cboOrderSheet
        '
        Me.cboOrderSheet.FormattingEnabled = True
        Me.cboOrderSheet.Location = New System.Drawing.Point(19, 40)
        Me.cboOrderSheet.Name = "cboOrderSheet"
        Me.cboOrderSheet.Size = New System.Drawing.Size(257, 21)
        Me.cboOrderSheet.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.Controls.Add(Me.cboOSDisplay)
        Me.GroupBox1.Controls.Add(Me.lblOSCustomer)
        Me.GroupBox1.Controls.Add(Me.lblOSPath)
        Me.GroupBox1.Controls.Add(Me.cboOrderSheet)
        Me.GroupBox1.Controls.Add(Me.btnDLSheets)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(696, 69)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Order Sheets"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(609, 36)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 24
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'cboOSDisplay
        '
        Me.cboOSDisplay.FormattingEnabled = True
        Me.cboOSDisplay.Location = New System.Drawing.Point(363, 38)
        Me.cboOSDisplay.Name = "cboOSDisplay"
        Me.cboOSDisplay.Size = New System.Drawing.Size(240, 21)
        Me.cboOSDisplay.TabIndex = 23
        '
        'lblOSCustomer
        '
        Me.lblOSCustomer.AutoSize = True
        Me.lblOSCustomer.Location = New System.Drawing.Point(279, 16)
        Me.lblOSCustomer.Name = "lblOSCustomer"
        Me.lblOSCustomer.Size = New System.Drawing.Size(57, 13)
        Me.lblOSCustomer.TabIndex = 22
        Me.lblOSCustomer.Text = "Customer: "
        '
        'lblOSPath
        '
        Me.lblOSPath.AutoSize = True
        Me.lblOSPath.Location = New System.Drawing.Point(16, 16)
        Me.lblOSPath.Name = "lblOSPath"
        Me.lblOSPath.Size = New System.Drawing.Size(115, 13)
        Me.lblOSPath.TabIndex = 21
        Me.lblOSPath.Text = "Order Sheet Directory: "
        '
        'frmCALRODOROrderSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 485)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.dgOS)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCALRODOROrderSheet"
        Me.Text = "CALRODOR Express - Order Sheet"
        CType(Me.dgOS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgOS As System.Windows.Forms.DataGridView
    Friend WithEvents btnDLSheets As System.Windows.Forms.Button
    Friend WithEvents cboOrderSheet As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblOSPath As System.Windows.Forms.Label
    Friend WithEvents lblOSCustomer As System.Windows.Forms.Label
    Friend WithEvents cboOSDisplay As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
