<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODORPrintLabels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODORPrintLabels))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblSheet = New System.Windows.Forms.Label
        Me.cboLabelSheet = New System.Windows.Forms.ComboBox
        Me.btnView = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblVersion = New System.Windows.Forms.Label
        Me.cboLabelVersion = New System.Windows.Forms.ComboBox
        Me.dgItems = New System.Windows.Forms.DataGridView
        Me.btnLabels = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblSheet)
        Me.GroupBox1.Controls.Add(Me.cboLabelSheet)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(275, 69)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Label Sheet"
        '
        'lblSheet
        '
        Me.lblSheet.AutoSize = True
        Me.lblSheet.Location = New System.Drawing.Point(6, 43)
        Me.lblSheet.Name = "lblSheet"
        Me.lblSheet.Size = New System.Drawing.Size(64, 13)
        Me.lblSheet.TabIndex = 2
        Me.lblSheet.Text = "Label Sheet"
        '
        'cboLabelSheet
        '
        Me.cboLabelSheet.FormattingEnabled = True
        Me.cboLabelSheet.Location = New System.Drawing.Point(6, 19)
        Me.cboLabelSheet.Name = "cboLabelSheet"
        Me.cboLabelSheet.Size = New System.Drawing.Size(257, 21)
        Me.cboLabelSheet.TabIndex = 1
        '
        'btnView
        '
        Me.btnView.Location = New System.Drawing.Point(576, 29)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(75, 23)
        Me.btnView.TabIndex = 1
        Me.btnView.Text = "Template"
        Me.btnView.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblVersion)
        Me.GroupBox2.Controls.Add(Me.cboLabelVersion)
        Me.GroupBox2.Location = New System.Drawing.Point(295, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(275, 69)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Label Version"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(6, 43)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(71, 13)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "Label Version"
        '
        'cboLabelVersion
        '
        Me.cboLabelVersion.FormattingEnabled = True
        Me.cboLabelVersion.Location = New System.Drawing.Point(6, 19)
        Me.cboLabelVersion.Name = "cboLabelVersion"
        Me.cboLabelVersion.Size = New System.Drawing.Size(257, 21)
        Me.cboLabelVersion.TabIndex = 1
        '
        'dgItems
        '
        Me.dgItems.AllowUserToAddRows = False
        Me.dgItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgItems.Location = New System.Drawing.Point(14, 88)
        Me.dgItems.Name = "dgItems"
        Me.dgItems.Size = New System.Drawing.Size(740, 310)
        Me.dgItems.TabIndex = 45
        '
        'btnLabels
        '
        Me.btnLabels.Location = New System.Drawing.Point(576, 58)
        Me.btnLabels.Name = "btnLabels"
        Me.btnLabels.Size = New System.Drawing.Size(75, 23)
        Me.btnLabels.TabIndex = 46
        Me.btnLabels.Text = "Print"
        Me.btnLabels.UseVisualStyleBackColor = True
        '
        'frmCALRODORPrintLabels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(766, 426)
        Me.Controls.Add(Me.btnLabels)
        Me.Controls.Add(Me.dgItems)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCALRODORPrintLabels"
        Me.Text = "CALRODOR Express - Print Shelf Labels"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboLabelSheet As System.Windows.Forms.ComboBox
    Friend WithEvents lblSheet As System.Windows.Forms.Label
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents cboLabelVersion As System.Windows.Forms.ComboBox
    Friend WithEvents dgItems As System.Windows.Forms.DataGridView
    Friend WithEvents btnLabels As System.Windows.Forms.Button
End Class
