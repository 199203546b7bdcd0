<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODORStart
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODORStart))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.mnuOrders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlControl = New System.Windows.Forms.Panel()
        Me.grpLastUpdate = New System.Windows.Forms.GroupBox()
        Me.lblCustCnt = New System.Windows.Forms.Label()
        Me.lblScanCnt = New System.Windows.Forms.Label()
        Me.lblItemCnt = New System.Windows.Forms.Label()
        Me.btnUPCUpdate = New System.Windows.Forms.Button()
        Me.btnCustUpdate = New System.Windows.Forms.Button()
        Me.btnItemUpdate = New System.Windows.Forms.Button()
        Me.lblUpcDate = New System.Windows.Forms.Label()
        Me.lblItemDate = New System.Windows.Forms.Label()
        Me.lblCustDate = New System.Windows.Forms.Label()
        Me.picUPC = New System.Windows.Forms.PictureBox()
        Me.picItems = New System.Windows.Forms.PictureBox()
        Me.PicCust = New System.Windows.Forms.PictureBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.grpCurrent = New System.Windows.Forms.GroupBox()
        Me.btnTelxon = New System.Windows.Forms.Button()
        Me.chkAutoLoad = New System.Windows.Forms.CheckBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.lblInst = New System.Windows.Forms.Label()
        Me.btnTestCnn = New System.Windows.Forms.Button()
        Me.picCnnOnline = New System.Windows.Forms.PictureBox()
        Me.picCnnOffline = New System.Windows.Forms.PictureBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.dgOrders = New System.Windows.Forms.DataGridView()
        Me.ColSel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CustNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Order = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ordered = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Lines = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Filename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlTotal = New System.Windows.Forms.Panel()
        Me.grpTotal = New System.Windows.Forms.GroupBox()
        Me.txtTicker = New System.Windows.Forms.TextBox()
        Me.tmrTicker = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTickerLoad = New System.Windows.Forms.Timer(Me.components)
        Me.mnuOrders.SuspendLayout()
        Me.pnlControl.SuspendLayout()
        Me.grpLastUpdate.SuspendLayout()
        CType(Me.picUPC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCust, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCurrent.SuspendLayout()
        CType(Me.picCnnOnline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCnnOffline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTotal.SuspendLayout()
        Me.grpTotal.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(727, 12)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(20, 26)
        Me.btnHelp.TabIndex = 2
        Me.btnHelp.Text = "?"
        '
        'mnuOrders
        '
        Me.mnuOrders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.CopyToolStripMenuItem})
        Me.mnuOrders.Name = "mnuOrders"
        Me.mnuOrders.Size = New System.Drawing.Size(108, 70)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'pnlControl
        '
        Me.pnlControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControl.Controls.Add(Me.grpLastUpdate)
        Me.pnlControl.Location = New System.Drawing.Point(586, 9)
        Me.pnlControl.Name = "pnlControl"
        Me.pnlControl.Size = New System.Drawing.Size(193, 375)
        Me.pnlControl.TabIndex = 3
        '
        'grpLastUpdate
        '
        Me.grpLastUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLastUpdate.Controls.Add(Me.lblCustCnt)
        Me.grpLastUpdate.Controls.Add(Me.lblScanCnt)
        Me.grpLastUpdate.Controls.Add(Me.lblItemCnt)
        Me.grpLastUpdate.Controls.Add(Me.btnUPCUpdate)
        Me.grpLastUpdate.Controls.Add(Me.btnCustUpdate)
        Me.grpLastUpdate.Controls.Add(Me.btnItemUpdate)
        Me.grpLastUpdate.Controls.Add(Me.lblUpcDate)
        Me.grpLastUpdate.Controls.Add(Me.lblItemDate)
        Me.grpLastUpdate.Controls.Add(Me.lblCustDate)
        Me.grpLastUpdate.Controls.Add(Me.picUPC)
        Me.grpLastUpdate.Controls.Add(Me.picItems)
        Me.grpLastUpdate.Controls.Add(Me.PicCust)
        Me.grpLastUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLastUpdate.Location = New System.Drawing.Point(15, 3)
        Me.grpLastUpdate.Name = "grpLastUpdate"
        Me.grpLastUpdate.Size = New System.Drawing.Size(172, 362)
        Me.grpLastUpdate.TabIndex = 2
        Me.grpLastUpdate.TabStop = False
        Me.grpLastUpdate.Text = "Last Update"
        '
        'lblCustCnt
        '
        Me.lblCustCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustCnt.ForeColor = System.Drawing.Color.Red
        Me.lblCustCnt.Location = New System.Drawing.Point(107, 275)
        Me.lblCustCnt.Name = "lblCustCnt"
        Me.lblCustCnt.Size = New System.Drawing.Size(49, 13)
        Me.lblCustCnt.TabIndex = 15
        Me.lblCustCnt.Text = "0"
        Me.lblCustCnt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblScanCnt
        '
        Me.lblScanCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanCnt.ForeColor = System.Drawing.Color.Red
        Me.lblScanCnt.Location = New System.Drawing.Point(107, 165)
        Me.lblScanCnt.Name = "lblScanCnt"
        Me.lblScanCnt.Size = New System.Drawing.Size(49, 13)
        Me.lblScanCnt.TabIndex = 14
        Me.lblScanCnt.Text = "0"
        Me.lblScanCnt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblItemCnt
        '
        Me.lblItemCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemCnt.ForeColor = System.Drawing.Color.Red
        Me.lblItemCnt.Location = New System.Drawing.Point(107, 52)
        Me.lblItemCnt.Name = "lblItemCnt"
        Me.lblItemCnt.Size = New System.Drawing.Size(49, 13)
        Me.lblItemCnt.TabIndex = 13
        Me.lblItemCnt.Text = "0"
        Me.lblItemCnt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnUPCUpdate
        '
        Me.btnUPCUpdate.Location = New System.Drawing.Point(18, 216)
        Me.btnUPCUpdate.Name = "btnUPCUpdate"
        Me.btnUPCUpdate.Size = New System.Drawing.Size(138, 36)
        Me.btnUPCUpdate.TabIndex = 2
        Me.btnUPCUpdate.Text = "Update &UPC's"
        Me.btnUPCUpdate.UseVisualStyleBackColor = True
        '
        'btnCustUpdate
        '
        Me.btnCustUpdate.Location = New System.Drawing.Point(18, 327)
        Me.btnCustUpdate.Name = "btnCustUpdate"
        Me.btnCustUpdate.Size = New System.Drawing.Size(138, 29)
        Me.btnCustUpdate.TabIndex = 3
        Me.btnCustUpdate.Text = "Update &Customers"
        Me.btnCustUpdate.UseVisualStyleBackColor = True
        '
        'btnItemUpdate
        '
        Me.btnItemUpdate.Location = New System.Drawing.Point(18, 104)
        Me.btnItemUpdate.Name = "btnItemUpdate"
        Me.btnItemUpdate.Size = New System.Drawing.Size(138, 37)
        Me.btnItemUpdate.TabIndex = 1
        Me.btnItemUpdate.Text = "Update &Items"
        Me.btnItemUpdate.UseVisualStyleBackColor = True
        '
        'lblUpcDate
        '
        Me.lblUpcDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpcDate.ForeColor = System.Drawing.Color.Red
        Me.lblUpcDate.Location = New System.Drawing.Point(39, 200)
        Me.lblUpcDate.Name = "lblUpcDate"
        Me.lblUpcDate.Size = New System.Drawing.Size(83, 13)
        Me.lblUpcDate.TabIndex = 12
        Me.lblUpcDate.Text = "None"
        '
        'lblItemDate
        '
        Me.lblItemDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemDate.ForeColor = System.Drawing.Color.Red
        Me.lblItemDate.Location = New System.Drawing.Point(39, 88)
        Me.lblItemDate.Name = "lblItemDate"
        Me.lblItemDate.Size = New System.Drawing.Size(83, 13)
        Me.lblItemDate.TabIndex = 9
        Me.lblItemDate.Text = "None"
        '
        'lblCustDate
        '
        Me.lblCustDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustDate.ForeColor = System.Drawing.Color.Red
        Me.lblCustDate.Location = New System.Drawing.Point(39, 313)
        Me.lblCustDate.Name = "lblCustDate"
        Me.lblCustDate.Size = New System.Drawing.Size(83, 13)
        Me.lblCustDate.TabIndex = 8
        Me.lblCustDate.Text = "None"
        '
        'picUPC
        '
        Me.picUPC.Image = CType(resources.GetObject("picUPC.Image"), System.Drawing.Image)
        Me.picUPC.Location = New System.Drawing.Point(20, 147)
        Me.picUPC.Name = "picUPC"
        Me.picUPC.Size = New System.Drawing.Size(62, 50)
        Me.picUPC.TabIndex = 2
        Me.picUPC.TabStop = False
        '
        'picItems
        '
        Me.picItems.Image = CType(resources.GetObject("picItems.Image"), System.Drawing.Image)
        Me.picItems.Location = New System.Drawing.Point(18, 33)
        Me.picItems.Name = "picItems"
        Me.picItems.Size = New System.Drawing.Size(64, 50)
        Me.picItems.TabIndex = 1
        Me.picItems.TabStop = False
        '
        'PicCust
        '
        Me.PicCust.Image = CType(resources.GetObject("PicCust.Image"), System.Drawing.Image)
        Me.PicCust.Location = New System.Drawing.Point(20, 258)
        Me.PicCust.Name = "PicCust"
        Me.PicCust.Size = New System.Drawing.Size(68, 50)
        Me.PicCust.TabIndex = 0
        Me.PicCust.TabStop = False
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Location = New System.Drawing.Point(4, 9)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(576, 375)
        Me.pnlMain.TabIndex = 4
        '
        'grpCurrent
        '
        Me.grpCurrent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCurrent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpCurrent.Controls.Add(Me.btnTelxon)
        Me.grpCurrent.Controls.Add(Me.chkAutoLoad)
        Me.grpCurrent.Controls.Add(Me.btnEdit)
        Me.grpCurrent.Controls.Add(Me.btnNew)
        Me.grpCurrent.Controls.Add(Me.lblInst)
        Me.grpCurrent.Controls.Add(Me.btnTestCnn)
        Me.grpCurrent.Controls.Add(Me.picCnnOnline)
        Me.grpCurrent.Controls.Add(Me.picCnnOffline)
        Me.grpCurrent.Controls.Add(Me.btnExport)
        Me.grpCurrent.Controls.Add(Me.dgOrders)
        Me.grpCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCurrent.Location = New System.Drawing.Point(12, 12)
        Me.grpCurrent.Name = "grpCurrent"
        Me.grpCurrent.Size = New System.Drawing.Size(560, 362)
        Me.grpCurrent.TabIndex = 1
        Me.grpCurrent.TabStop = False
        Me.grpCurrent.Text = "Current Orders"
        '
        'btnTelxon
        '
        Me.btnTelxon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTelxon.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTelxon.Location = New System.Drawing.Point(420, 26)
        Me.btnTelxon.Name = "btnTelxon"
        Me.btnTelxon.Size = New System.Drawing.Size(64, 26)
        Me.btnTelxon.TabIndex = 24
        Me.btnTelxon.Text = "Telxon"
        Me.btnTelxon.UseVisualStyleBackColor = True
        Me.btnTelxon.Visible = False
        '
        'chkAutoLoad
        '
        Me.chkAutoLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAutoLoad.AutoSize = True
        Me.chkAutoLoad.Checked = True
        Me.chkAutoLoad.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoLoad.Location = New System.Drawing.Point(241, 334)
        Me.chkAutoLoad.Name = "chkAutoLoad"
        Me.chkAutoLoad.Size = New System.Drawing.Size(149, 24)
        Me.chkAutoLoad.TabIndex = 23
        Me.chkAutoLoad.Text = "Auto-load Orders"
        Me.chkAutoLoad.UseVisualStyleBackColor = True
        Me.chkAutoLoad.Visible = False
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(420, 332)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(64, 26)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "&Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.Location = New System.Drawing.Point(490, 26)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(64, 26)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "&New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'lblInst
        '
        Me.lblInst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInst.AutoEllipsis = True
        Me.lblInst.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInst.ForeColor = System.Drawing.Color.Black
        Me.lblInst.Location = New System.Drawing.Point(6, 25)
        Me.lblInst.Name = "lblInst"
        Me.lblInst.Size = New System.Drawing.Size(377, 19)
        Me.lblInst.TabIndex = 0
        Me.lblInst.Text = "lblInst"
        '
        'btnTestCnn
        '
        Me.btnTestCnn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestCnn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestCnn.Location = New System.Drawing.Point(36, 332)
        Me.btnTestCnn.Name = "btnTestCnn"
        Me.btnTestCnn.Size = New System.Drawing.Size(176, 26)
        Me.btnTestCnn.TabIndex = 3
        Me.btnTestCnn.Text = "&Verify Connection"
        Me.btnTestCnn.UseVisualStyleBackColor = True
        '
        'picCnnOnline
        '
        Me.picCnnOnline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCnnOnline.Image = CType(resources.GetObject("picCnnOnline.Image"), System.Drawing.Image)
        Me.picCnnOnline.Location = New System.Drawing.Point(13, 336)
        Me.picCnnOnline.Name = "picCnnOnline"
        Me.picCnnOnline.Size = New System.Drawing.Size(17, 17)
        Me.picCnnOnline.TabIndex = 22
        Me.picCnnOnline.TabStop = False
        Me.picCnnOnline.Visible = False
        '
        'picCnnOffline
        '
        Me.picCnnOffline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picCnnOffline.Image = CType(resources.GetObject("picCnnOffline.Image"), System.Drawing.Image)
        Me.picCnnOffline.Location = New System.Drawing.Point(4, 336)
        Me.picCnnOffline.Name = "picCnnOffline"
        Me.picCnnOffline.Size = New System.Drawing.Size(17, 17)
        Me.picCnnOffline.TabIndex = 21
        Me.picCnnOffline.TabStop = False
        Me.picCnnOffline.Visible = False
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.Location = New System.Drawing.Point(490, 332)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(64, 26)
        Me.btnExport.TabIndex = 5
        Me.btnExport.Text = "&Send"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'dgOrders
        '
        Me.dgOrders.AllowUserToAddRows = False
        Me.dgOrders.AllowUserToDeleteRows = False
        Me.dgOrders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgOrders.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOrders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColSel, Me.CustNo, Me.Order, Me.Ordered, Me.Type, Me.Lines, Me.Qty, Me.Filename})
        Me.dgOrders.Location = New System.Drawing.Point(6, 56)
        Me.dgOrders.MultiSelect = False
        Me.dgOrders.Name = "dgOrders"
        Me.dgOrders.ReadOnly = True
        Me.dgOrders.RowHeadersVisible = False
        Me.dgOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgOrders.Size = New System.Drawing.Size(548, 274)
        Me.dgOrders.StandardTab = True
        Me.dgOrders.TabIndex = 2
        '
        'ColSel
        '
        Me.ColSel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColSel.HeaderText = "Select"
        Me.ColSel.Name = "ColSel"
        Me.ColSel.ReadOnly = True
        Me.ColSel.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColSel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColSel.Width = 87
        '
        'CustNo
        '
        Me.CustNo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.CustNo.HeaderText = "Cust#"
        Me.CustNo.Name = "CustNo"
        Me.CustNo.ReadOnly = True
        Me.CustNo.Width = 82
        '
        'Order
        '
        Me.Order.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Order.HeaderText = "Seq#"
        Me.Order.Name = "Order"
        Me.Order.ReadOnly = True
        Me.Order.Width = 79
        '
        'Ordered
        '
        Me.Ordered.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Format = "g"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.Ordered.DefaultCellStyle = DataGridViewCellStyle1
        Me.Ordered.HeaderText = "Ordered"
        Me.Ordered.Name = "Ordered"
        Me.Ordered.ReadOnly = True
        Me.Ordered.Width = 106
        '
        'Type
        '
        Me.Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Type.HeaderText = "Type"
        Me.Type.Name = "Type"
        Me.Type.ReadOnly = True
        Me.Type.Width = 78
        '
        'Lines
        '
        Me.Lines.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Lines.HeaderText = "Lines"
        Me.Lines.Name = "Lines"
        Me.Lines.ReadOnly = True
        Me.Lines.Width = 80
        '
        'Qty
        '
        Me.Qty.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Qty.HeaderText = "Qty"
        Me.Qty.Name = "Qty"
        Me.Qty.ReadOnly = True
        Me.Qty.Width = 63
        '
        'Filename
        '
        Me.Filename.HeaderText = "Filename"
        Me.Filename.Name = "Filename"
        Me.Filename.ReadOnly = True
        Me.Filename.Width = 114
        '
        'pnlTotal
        '
        Me.pnlTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTotal.Controls.Add(Me.grpTotal)
        Me.pnlTotal.Location = New System.Drawing.Point(4, 390)
        Me.pnlTotal.Name = "pnlTotal"
        Me.pnlTotal.Size = New System.Drawing.Size(775, 52)
        Me.pnlTotal.TabIndex = 5
        '
        'grpTotal
        '
        Me.grpTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTotal.Controls.Add(Me.txtTicker)
        Me.grpTotal.Controls.Add(Me.btnHelp)
        Me.grpTotal.Location = New System.Drawing.Point(8, 3)
        Me.grpTotal.Name = "grpTotal"
        Me.grpTotal.Size = New System.Drawing.Size(764, 41)
        Me.grpTotal.TabIndex = 3
        Me.grpTotal.TabStop = False
        '
        'txtTicker
        '
        Me.txtTicker.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTicker.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtTicker.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTicker.Location = New System.Drawing.Point(4, 16)
        Me.txtTicker.Name = "txtTicker"
        Me.txtTicker.Size = New System.Drawing.Size(717, 16)
        Me.txtTicker.TabIndex = 3
        '
        'tmrTickerLoad
        '
        Me.tmrTickerLoad.Interval = 30
        '
        'frmCALRODORStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 465)
        Me.Controls.Add(Me.pnlTotal)
        Me.Controls.Add(Me.grpCurrent)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "frmCALRODORStart"
        Me.Text = "CALRODOR Express - Start"
        Me.mnuOrders.ResumeLayout(False)
        Me.pnlControl.ResumeLayout(False)
        Me.grpLastUpdate.ResumeLayout(False)
        CType(Me.picUPC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCust, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCurrent.ResumeLayout(False)
        Me.grpCurrent.PerformLayout()
        CType(Me.picCnnOnline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCnnOffline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTotal.ResumeLayout(False)
        Me.grpTotal.ResumeLayout(False)
        Me.grpTotal.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents mnuOrders As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlControl As System.Windows.Forms.Panel
    Friend WithEvents grpLastUpdate As System.Windows.Forms.GroupBox
    Friend WithEvents btnUPCUpdate As System.Windows.Forms.Button
    Friend WithEvents btnCustUpdate As System.Windows.Forms.Button
    Friend WithEvents btnItemUpdate As System.Windows.Forms.Button
    Friend WithEvents lblUpcDate As System.Windows.Forms.Label
    Friend WithEvents lblItemDate As System.Windows.Forms.Label
    Friend WithEvents lblCustDate As System.Windows.Forms.Label
    Friend WithEvents picUPC As System.Windows.Forms.PictureBox
    Friend WithEvents picItems As System.Windows.Forms.PictureBox
    Friend WithEvents PicCust As System.Windows.Forms.PictureBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents grpCurrent As System.Windows.Forms.GroupBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents lblInst As System.Windows.Forms.Label
    Friend WithEvents btnTestCnn As System.Windows.Forms.Button
    Friend WithEvents picCnnOnline As System.Windows.Forms.PictureBox
    Friend WithEvents picCnnOffline As System.Windows.Forms.PictureBox
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents dgOrders As System.Windows.Forms.DataGridView
    Friend WithEvents pnlTotal As System.Windows.Forms.Panel
    Friend WithEvents grpTotal As System.Windows.Forms.GroupBox
    Friend WithEvents ColSel As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CustNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Order As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ordered As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lines As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Qty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Filename As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtTicker As System.Windows.Forms.TextBox
    Friend WithEvents tmrTicker As System.Windows.Forms.Timer
    Friend WithEvents lblCustCnt As System.Windows.Forms.Label
    Friend WithEvents lblScanCnt As System.Windows.Forms.Label
    Friend WithEvents lblItemCnt As System.Windows.Forms.Label
    Friend WithEvents tmrTickerLoad As System.Windows.Forms.Timer
    Friend WithEvents chkAutoLoad As System.Windows.Forms.CheckBox
    Friend WithEvents btnTelxon As System.Windows.Forms.Button

End Class
