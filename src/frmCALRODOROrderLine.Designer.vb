<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODOROrderLine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODOROrderLine))
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.lblQty = New System.Windows.Forms.Label
        Me.lblUnit = New System.Windows.Forms.Label
        Me.cboUnit = New System.Windows.Forms.ComboBox
        Me.grpPrice = New System.Windows.Forms.GroupBox
        Me.lblPriceFormat = New System.Windows.Forms.Label
        Me.lblPrice = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.grpCR = New System.Windows.Forms.GroupBox
        Me.lblCReason = New System.Windows.Forms.Label
        Me.txtCR = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblStdSellUnit = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.grpPrice.SuspendLayout()
        Me.grpCR.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Location = New System.Drawing.Point(26, 13)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(112, 13)
        Me.lblItem.TabIndex = 0
        Me.lblItem.Text = "Item : Item Description"
        '
        'lblMessage
        '
        Me.lblMessage.AutoEllipsis = True
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(9, 258)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(318, 25)
        Me.lblMessage.TabIndex = 7
        Me.lblMessage.Text = "lblMessage"
        '
        'txtQty
        '
        Me.txtQty.Location = New System.Drawing.Point(143, 44)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(100, 20)
        Me.txtQty.TabIndex = 2
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(26, 47)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(46, 13)
        Me.lblQty.TabIndex = 1
        Me.lblQty.Text = "Quantity"
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(26, 89)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(71, 13)
        Me.lblUnit.TabIndex = 3
        Me.lblUnit.Text = "Alternate Unit"
        '
        'cboUnit
        '
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(143, 86)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(100, 21)
        Me.cboUnit.TabIndex = 4
        '
        'grpPrice
        '
        Me.grpPrice.Controls.Add(Me.lblPriceFormat)
        Me.grpPrice.Controls.Add(Me.lblPrice)
        Me.grpPrice.Controls.Add(Me.txtPrice)
        Me.grpPrice.Location = New System.Drawing.Point(12, 122)
        Me.grpPrice.Name = "grpPrice"
        Me.grpPrice.Size = New System.Drawing.Size(318, 61)
        Me.grpPrice.TabIndex = 5
        Me.grpPrice.TabStop = False
        Me.grpPrice.Text = "Override Price"
        '
        'lblPriceFormat
        '
        Me.lblPriceFormat.AutoSize = True
        Me.lblPriceFormat.Location = New System.Drawing.Point(237, 28)
        Me.lblPriceFormat.Name = "lblPriceFormat"
        Me.lblPriceFormat.Size = New System.Drawing.Size(31, 13)
        Me.lblPriceFormat.TabIndex = 2
        Me.lblPriceFormat.Text = "Price"
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Location = New System.Drawing.Point(14, 28)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(31, 13)
        Me.lblPrice.TabIndex = 0
        Me.lblPrice.Text = "Price"
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(131, 25)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(100, 20)
        Me.txtPrice.TabIndex = 1
        '
        'grpCR
        '
        Me.grpCR.Controls.Add(Me.lblCReason)
        Me.grpCR.Controls.Add(Me.txtCR)
        Me.grpCR.Location = New System.Drawing.Point(12, 189)
        Me.grpCR.Name = "grpCR"
        Me.grpCR.Size = New System.Drawing.Size(318, 56)
        Me.grpCR.TabIndex = 6
        Me.grpCR.TabStop = False
        Me.grpCR.Text = "Credit Reason"
        '
        'lblCReason
        '
        Me.lblCReason.AutoSize = True
        Me.lblCReason.Location = New System.Drawing.Point(14, 27)
        Me.lblCReason.Name = "lblCReason"
        Me.lblCReason.Size = New System.Drawing.Size(74, 13)
        Me.lblCReason.TabIndex = 0
        Me.lblCReason.Text = "Credit Reason"
        '
        'txtCR
        '
        Me.txtCR.Location = New System.Drawing.Point(131, 24)
        Me.txtCR.Name = "txtCR"
        Me.txtCR.Size = New System.Drawing.Size(41, 20)
        Me.txtCR.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.Location = New System.Drawing.Point(262, 286)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 20)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(210, 286)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(50, 20)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Distributor Selling Unit"
        '
        'lblStdSellUnit
        '
        Me.lblStdSellUnit.AutoSize = True
        Me.lblStdSellUnit.Location = New System.Drawing.Point(140, 67)
        Me.lblStdSellUnit.Name = "lblStdSellUnit"
        Me.lblStdSellUnit.Size = New System.Drawing.Size(110, 13)
        Me.lblStdSellUnit.TabIndex = 11
        Me.lblStdSellUnit.Text = "Distributor Selling Unit"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.Location = New System.Drawing.Point(313, 286)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(18, 20)
        Me.btnHelp.TabIndex = 18
        Me.btnHelp.Text = "?"
        '
        'frmCALRODOROrderLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 318)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.lblStdSellUnit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grpCR)
        Me.Controls.Add(Me.grpPrice)
        Me.Controls.Add(Me.cboUnit)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblItem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCALRODOROrderLine"
        Me.Text = "CALRODOR Express - Edit Orderline"
        Me.grpPrice.ResumeLayout(False)
        Me.grpPrice.PerformLayout()
        Me.grpCR.ResumeLayout(False)
        Me.grpCR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents grpPrice As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents grpCR As System.Windows.Forms.GroupBox
    Friend WithEvents lblCReason As System.Windows.Forms.Label
    Friend WithEvents txtCR As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStdSellUnit As System.Windows.Forms.Label
    Friend WithEvents lblPriceFormat As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class
