<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODORLibrary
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
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtDoc1 = New System.Windows.Forms.TextBox
        Me.txtFile1 = New System.Windows.Forms.TextBox
        Me.grpLibrary = New System.Windows.Forms.GroupBox
        Me.lblFile3Date = New System.Windows.Forms.Label
        Me.lblFile2Date = New System.Windows.Forms.Label
        Me.lblFile1Date = New System.Windows.Forms.Label
        Me.btnView3 = New System.Windows.Forms.Button
        Me.btnDL3 = New System.Windows.Forms.Button
        Me.btnView2 = New System.Windows.Forms.Button
        Me.btnDL2 = New System.Windows.Forms.Button
        Me.btnView1 = New System.Windows.Forms.Button
        Me.btnDL1 = New System.Windows.Forms.Button
        Me.txtDoc3 = New System.Windows.Forms.TextBox
        Me.txtFile3 = New System.Windows.Forms.TextBox
        Me.txtDoc2 = New System.Windows.Forms.TextBox
        Me.txtFile2 = New System.Windows.Forms.TextBox
        Me.grpLibrary.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(728, 404)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(18, 20)
        Me.btnHelp.TabIndex = 14
        Me.btnHelp.Text = "?"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.Location = New System.Drawing.Point(672, 404)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 20)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "E&xit"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtDoc1
        '
        Me.txtDoc1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtDoc1.Enabled = False
        Me.txtDoc1.Location = New System.Drawing.Point(6, 41)
        Me.txtDoc1.Name = "txtDoc1"
        Me.txtDoc1.Size = New System.Drawing.Size(230, 20)
        Me.txtDoc1.TabIndex = 15
        Me.txtDoc1.Text = "Weekly Update Report"
        '
        'txtFile1
        '
        Me.txtFile1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtFile1.Enabled = False
        Me.txtFile1.Location = New System.Drawing.Point(242, 41)
        Me.txtFile1.Name = "txtFile1"
        Me.txtFile1.Size = New System.Drawing.Size(108, 20)
        Me.txtFile1.TabIndex = 16
        Me.txtFile1.Text = "DEMsg1.PDF"
        '
        'grpLibrary
        '
        Me.grpLibrary.Controls.Add(Me.lblFile3Date)
        Me.grpLibrary.Controls.Add(Me.lblFile2Date)
        Me.grpLibrary.Controls.Add(Me.lblFile1Date)
        Me.grpLibrary.Controls.Add(Me.btnView3)
        Me.grpLibrary.Controls.Add(Me.btnDL3)
        Me.grpLibrary.Controls.Add(Me.btnView2)
        Me.grpLibrary.Controls.Add(Me.btnDL2)
        Me.grpLibrary.Controls.Add(Me.btnView1)
        Me.grpLibrary.Controls.Add(Me.btnDL1)
        Me.grpLibrary.Controls.Add(Me.txtDoc3)
        Me.grpLibrary.Controls.Add(Me.txtFile3)
        Me.grpLibrary.Controls.Add(Me.txtDoc2)
        Me.grpLibrary.Controls.Add(Me.txtFile2)
        Me.grpLibrary.Controls.Add(Me.txtDoc1)
        Me.grpLibrary.Controls.Add(Me.txtFile1)
        Me.grpLibrary.Enabled = False
        Me.grpLibrary.Location = New System.Drawing.Point(12, 12)
        Me.grpLibrary.Name = "grpLibrary"
        Me.grpLibrary.Size = New System.Drawing.Size(734, 386)
        Me.grpLibrary.TabIndex = 17
        Me.grpLibrary.TabStop = False
        Me.grpLibrary.Text = "CALRODOR Express Document Library"
        '
        'lblFile3Date
        '
        Me.lblFile3Date.AutoSize = True
        Me.lblFile3Date.Location = New System.Drawing.Point(6, 150)
        Me.lblFile3Date.Name = "lblFile3Date"
        Me.lblFile3Date.Size = New System.Drawing.Size(97, 13)
        Me.lblFile3Date.TabIndex = 29
        Me.lblFile3Date.Text = "Never downloaded"
        '
        'lblFile2Date
        '
        Me.lblFile2Date.AutoSize = True
        Me.lblFile2Date.Location = New System.Drawing.Point(6, 106)
        Me.lblFile2Date.Name = "lblFile2Date"
        Me.lblFile2Date.Size = New System.Drawing.Size(97, 13)
        Me.lblFile2Date.TabIndex = 28
        Me.lblFile2Date.Text = "Never downloaded"
        '
        'lblFile1Date
        '
        Me.lblFile1Date.AutoSize = True
        Me.lblFile1Date.Location = New System.Drawing.Point(6, 64)
        Me.lblFile1Date.Name = "lblFile1Date"
        Me.lblFile1Date.Size = New System.Drawing.Size(97, 13)
        Me.lblFile1Date.TabIndex = 27
        Me.lblFile1Date.Text = "Never downloaded"
        '
        'btnView3
        '
        Me.btnView3.Location = New System.Drawing.Point(437, 125)
        Me.btnView3.Name = "btnView3"
        Me.btnView3.Size = New System.Drawing.Size(75, 23)
        Me.btnView3.TabIndex = 26
        Me.btnView3.Text = "View"
        Me.btnView3.UseVisualStyleBackColor = True
        '
        'btnDL3
        '
        Me.btnDL3.Location = New System.Drawing.Point(356, 125)
        Me.btnDL3.Name = "btnDL3"
        Me.btnDL3.Size = New System.Drawing.Size(75, 23)
        Me.btnDL3.TabIndex = 25
        Me.btnDL3.Text = "Download"
        Me.btnDL3.UseVisualStyleBackColor = True
        '
        'btnView2
        '
        Me.btnView2.Location = New System.Drawing.Point(437, 81)
        Me.btnView2.Name = "btnView2"
        Me.btnView2.Size = New System.Drawing.Size(75, 23)
        Me.btnView2.TabIndex = 24
        Me.btnView2.Text = "View"
        Me.btnView2.UseVisualStyleBackColor = True
        '
        'btnDL2
        '
        Me.btnDL2.Location = New System.Drawing.Point(356, 81)
        Me.btnDL2.Name = "btnDL2"
        Me.btnDL2.Size = New System.Drawing.Size(75, 23)
        Me.btnDL2.TabIndex = 23
        Me.btnDL2.Text = "Download"
        Me.btnDL2.UseVisualStyleBackColor = True
        '
        'btnView1
        '
        Me.btnView1.Location = New System.Drawing.Point(437, 39)
        Me.btnView1.Name = "btnView1"
        Me.btnView1.Size = New System.Drawing.Size(75, 23)
        Me.btnView1.TabIndex = 22
        Me.btnView1.Text = "View"
        Me.btnView1.UseVisualStyleBackColor = True
        '
        'btnDL1
        '
        Me.btnDL1.Location = New System.Drawing.Point(356, 39)
        Me.btnDL1.Name = "btnDL1"
        Me.btnDL1.Size = New System.Drawing.Size(75, 23)
        Me.btnDL1.TabIndex = 21
        Me.btnDL1.Text = "Download"
        Me.btnDL1.UseVisualStyleBackColor = True
        '
        'txtDoc3
        '
        Me.txtDoc3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtDoc3.Enabled = False
        Me.txtDoc3.Location = New System.Drawing.Point(6, 127)
        Me.txtDoc3.Name = "txtDoc3"
        Me.txtDoc3.Size = New System.Drawing.Size(230, 20)
        Me.txtDoc3.TabIndex = 19
        Me.txtDoc3.Text = "Promotions"
        '
        'txtFile3
        '
        Me.txtFile3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtFile3.Enabled = False
        Me.txtFile3.Location = New System.Drawing.Point(242, 127)
        Me.txtFile3.Name = "txtFile3"
        Me.txtFile3.Size = New System.Drawing.Size(108, 20)
        Me.txtFile3.TabIndex = 20
        Me.txtFile3.Text = "DEMsg3.PDF"
        '
        'txtDoc2
        '
        Me.txtDoc2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtDoc2.Enabled = False
        Me.txtDoc2.Location = New System.Drawing.Point(6, 83)
        Me.txtDoc2.Name = "txtDoc2"
        Me.txtDoc2.Size = New System.Drawing.Size(230, 20)
        Me.txtDoc2.TabIndex = 17
        Me.txtDoc2.Text = "New Item Report"
        '
        'txtFile2
        '
        Me.txtFile2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtFile2.Enabled = False
        Me.txtFile2.Location = New System.Drawing.Point(242, 83)
        Me.txtFile2.Name = "txtFile2"
        Me.txtFile2.Size = New System.Drawing.Size(108, 20)
        Me.txtFile2.TabIndex = 18
        Me.txtFile2.Text = "DEMsg2.PDF"
        '
        'frmCALRODORLibrary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 465)
        Me.Controls.Add(Me.grpLibrary)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCALRODORLibrary"
        Me.Text = "frmCALRODORLibrary"
        Me.grpLibrary.ResumeLayout(False)
        Me.grpLibrary.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtDoc1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFile1 As System.Windows.Forms.TextBox
    Friend WithEvents grpLibrary As System.Windows.Forms.GroupBox
    Friend WithEvents txtDoc3 As System.Windows.Forms.TextBox
    Friend WithEvents txtFile3 As System.Windows.Forms.TextBox
    Friend WithEvents txtDoc2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFile2 As System.Windows.Forms.TextBox
    Friend WithEvents btnView3 As System.Windows.Forms.Button
    Friend WithEvents btnDL3 As System.Windows.Forms.Button
    Friend WithEvents btnView2 As System.Windows.Forms.Button
    Friend WithEvents btnDL2 As System.Windows.Forms.Button
    Friend WithEvents btnView1 As System.Windows.Forms.Button
    Friend WithEvents btnDL1 As System.Windows.Forms.Button
    Friend WithEvents lblFile1Date As System.Windows.Forms.Label
    Friend WithEvents lblFile3Date As System.Windows.Forms.Label
    Friend WithEvents lblFile2Date As System.Windows.Forms.Label
End Class
