<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODORSummary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODORSummary))
        Me.lblOrdersOnHold = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblOrdersSaved = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblUPCPathFile = New System.Windows.Forms.Label()
        Me.lblCustPathFile = New System.Windows.Forms.Label()
        Me.lblItemPathFile = New System.Windows.Forms.Label()
        Me.btnUPCUpdate = New System.Windows.Forms.Button()
        Me.lblUpcDate = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnCustUpdate = New System.Windows.Forms.Button()
        Me.lblCustDate = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnItemUpdate = New System.Windows.Forms.Button()
        Me.lblItemDate = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblOrderToExport = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnTestCnn = New System.Windows.Forms.Button()
        Me.lblCnnStatus = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pboxCnn = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.pboxCnn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOrdersOnHold
        '
        Me.lblOrdersOnHold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdersOnHold.ForeColor = System.Drawing.Color.Red
        Me.lblOrdersOnHold.Location = New System.Drawing.Point(212, 129)
        Me.lblOrdersOnHold.Name = "lblOrdersOnHold"
        Me.lblOrdersOnHold.Size = New System.Drawing.Size(26, 13)
        Me.lblOrdersOnHold.TabIndex = 2
        Me.lblOrdersOnHold.Text = "0"
        Me.lblOrdersOnHold.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(58, 129)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Orders On Hold:"
        '
        'lblOrdersSaved
        '
        Me.lblOrdersSaved.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdersSaved.ForeColor = System.Drawing.Color.Red
        Me.lblOrdersSaved.Location = New System.Drawing.Point(212, 155)
        Me.lblOrdersSaved.Name = "lblOrdersSaved"
        Me.lblOrdersSaved.Size = New System.Drawing.Size(26, 13)
        Me.lblOrdersSaved.TabIndex = 6
        Me.lblOrdersSaved.Text = "0"
        Me.lblOrdersSaved.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(58, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Orders Saved in History:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblUPCPathFile)
        Me.GroupBox1.Controls.Add(Me.lblCustPathFile)
        Me.GroupBox1.Controls.Add(Me.lblItemPathFile)
        Me.GroupBox1.Controls.Add(Me.btnUPCUpdate)
        Me.GroupBox1.Controls.Add(Me.lblUpcDate)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.btnCustUpdate)
        Me.GroupBox1.Controls.Add(Me.lblCustDate)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.btnItemUpdate)
        Me.GroupBox1.Controls.Add(Me.lblItemDate)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 209)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 127)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Last Update"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(536, 32)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'lblUPCPathFile
        '
        Me.lblUPCPathFile.AutoSize = True
        Me.lblUPCPathFile.Location = New System.Drawing.Point(114, 105)
        Me.lblUPCPathFile.Name = "lblUPCPathFile"
        Me.lblUPCPathFile.Size = New System.Drawing.Size(21, 13)
        Me.lblUPCPathFile.TabIndex = 10
        Me.lblUPCPathFile.Text = "c:\"
        '
        'lblCustPathFile
        '
        Me.lblCustPathFile.AutoSize = True
        Me.lblCustPathFile.Location = New System.Drawing.Point(114, 79)
        Me.lblCustPathFile.Name = "lblCustPathFile"
        Me.lblCustPathFile.Size = New System.Drawing.Size(21, 13)
        Me.lblCustPathFile.TabIndex = 6
        Me.lblCustPathFile.Text = "c:\"
        '
        'lblItemPathFile
        '
        Me.lblItemPathFile.AutoSize = True
        Me.lblItemPathFile.Location = New System.Drawing.Point(114, 53)
        Me.lblItemPathFile.Name = "lblItemPathFile"
        Me.lblItemPathFile.Size = New System.Drawing.Size(21, 13)
        Me.lblItemPathFile.TabIndex = 2
        Me.lblItemPathFile.Text = "c:\"
        '
        'btnUPCUpdate
        '
        Me.btnUPCUpdate.Location = New System.Drawing.Point(442, 99)
        Me.btnUPCUpdate.Name = "btnUPCUpdate"
        Me.btnUPCUpdate.Size = New System.Drawing.Size(120, 25)
        Me.btnUPCUpdate.TabIndex = 12
        Me.btnUPCUpdate.Text = "Update &UPC's"
        Me.btnUPCUpdate.UseVisualStyleBackColor = True
        '
        'lblUpcDate
        '
        Me.lblUpcDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpcDate.ForeColor = System.Drawing.Color.Red
        Me.lblUpcDate.Location = New System.Drawing.Point(353, 105)
        Me.lblUpcDate.Name = "lblUpcDate"
        Me.lblUpcDate.Size = New System.Drawing.Size(83, 13)
        Me.lblUpcDate.TabIndex = 11
        Me.lblUpcDate.Text = "None"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 105)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "UPC File:"
        '
        'btnCustUpdate
        '
        Me.btnCustUpdate.Location = New System.Drawing.Point(442, 73)
        Me.btnCustUpdate.Name = "btnCustUpdate"
        Me.btnCustUpdate.Size = New System.Drawing.Size(120, 25)
        Me.btnCustUpdate.TabIndex = 8
        Me.btnCustUpdate.Text = "Update &Customers"
        Me.btnCustUpdate.UseVisualStyleBackColor = True
        '
        'lblCustDate
        '
        Me.lblCustDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustDate.ForeColor = System.Drawing.Color.Red
        Me.lblCustDate.Location = New System.Drawing.Point(353, 79)
        Me.lblCustDate.Name = "lblCustDate"
        Me.lblCustDate.Size = New System.Drawing.Size(83, 13)
        Me.lblCustDate.TabIndex = 7
        Me.lblCustDate.Text = "None"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 79)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Customer File:"
        '
        'btnItemUpdate
        '
        Me.btnItemUpdate.Location = New System.Drawing.Point(442, 48)
        Me.btnItemUpdate.Name = "btnItemUpdate"
        Me.btnItemUpdate.Size = New System.Drawing.Size(120, 23)
        Me.btnItemUpdate.TabIndex = 4
        Me.btnItemUpdate.Text = "Update &Items"
        Me.btnItemUpdate.UseVisualStyleBackColor = True
        '
        'lblItemDate
        '
        Me.lblItemDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemDate.ForeColor = System.Drawing.Color.Red
        Me.lblItemDate.Location = New System.Drawing.Point(353, 53)
        Me.lblItemDate.Name = "lblItemDate"
        Me.lblItemDate.Size = New System.Drawing.Size(83, 13)
        Me.lblItemDate.TabIndex = 3
        Me.lblItemDate.Text = "None"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Item File:"
        '
        'lblOrderToExport
        '
        Me.lblOrderToExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrderToExport.ForeColor = System.Drawing.Color.Red
        Me.lblOrderToExport.Location = New System.Drawing.Point(212, 142)
        Me.lblOrderToExport.Name = "lblOrderToExport"
        Me.lblOrderToExport.Size = New System.Drawing.Size(26, 13)
        Me.lblOrderToExport.TabIndex = 4
        Me.lblOrderToExport.Text = "0"
        Me.lblOrderToExport.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(58, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Orders Waiting to be Sent:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnTestCnn)
        Me.GroupBox2.Controls.Add(Me.lblCnnStatus)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.pboxCnn)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(272, 191)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Connection Status"
        '
        'btnTestCnn
        '
        Me.btnTestCnn.Location = New System.Drawing.Point(9, 162)
        Me.btnTestCnn.Name = "btnTestCnn"
        Me.btnTestCnn.Size = New System.Drawing.Size(111, 23)
        Me.btnTestCnn.TabIndex = 2
        Me.btnTestCnn.Text = "&Verify Connection"
        Me.btnTestCnn.UseVisualStyleBackColor = True
        '
        'lblCnnStatus
        '
        Me.lblCnnStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCnnStatus.ForeColor = System.Drawing.Color.Black
        Me.lblCnnStatus.Location = New System.Drawing.Point(131, 159)
        Me.lblCnnStatus.Name = "lblCnnStatus"
        Me.lblCnnStatus.Size = New System.Drawing.Size(135, 23)
        Me.lblCnnStatus.TabIndex = 0
        Me.lblCnnStatus.Text = "Offline"
        Me.lblCnnStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 118)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "CALRODOR Express requires a connection to the internet.  Orders can be entered without" & _
            " this connection but a connection will need to be established before they can be" & _
            " sent to host."
        '
        'pboxCnn
        '
        Me.pboxCnn.ErrorImage = CType(resources.GetObject("pboxCnn.ErrorImage"), System.Drawing.Image)
        Me.pboxCnn.InitialImage = CType(resources.GetObject("pboxCnn.InitialImage"), System.Drawing.Image)
        Me.pboxCnn.Location = New System.Drawing.Point(134, 19)
        Me.pboxCnn.Name = "pboxCnn"
        Me.pboxCnn.Size = New System.Drawing.Size(132, 124)
        Me.pboxCnn.TabIndex = 0
        Me.pboxCnn.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.lblOrdersOnHold)
        Me.GroupBox3.Controls.Add(Me.lblOrderToExport)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.lblOrdersSaved)
        Me.GroupBox3.Location = New System.Drawing.Point(307, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(273, 191)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Order Status"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(243, 86)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHelp.Location = New System.Drawing.Point(556, 339)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(18, 23)
        Me.btnHelp.TabIndex = 15
        Me.btnHelp.Text = "?"
        '
        'frmCALRODORSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 366)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCALRODORSummary"
        Me.Text = "CALRODOR Express - Summary"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.pboxCnn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOrdersOnHold As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblOrdersSaved As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblUPCPathFile As System.Windows.Forms.Label
    Friend WithEvents lblCustPathFile As System.Windows.Forms.Label
    Friend WithEvents lblItemPathFile As System.Windows.Forms.Label
    Friend WithEvents btnUPCUpdate As System.Windows.Forms.Button
    Friend WithEvents lblUpcDate As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnCustUpdate As System.Windows.Forms.Button
    Friend WithEvents lblCustDate As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnItemUpdate As System.Windows.Forms.Button
    Friend WithEvents lblItemDate As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblOrderToExport As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pboxCnn As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblCnnStatus As System.Windows.Forms.Label
    Friend WithEvents btnTestCnn As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class
