<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODORModeSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODORModeSettings))
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCustNo = New System.Windows.Forms.TextBox
        Me.lblMode = New System.Windows.Forms.Label
        Me.cboDevice = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.nudSeq = New System.Windows.Forms.NumericUpDown
        Me.btnTest = New System.Windows.Forms.Button
        Me.lblSlsmnNo = New System.Windows.Forms.Label
        Me.txtSlsmnNo = New System.Windows.Forms.TextBox
        Me.chkAllowedCR = New System.Windows.Forms.CheckBox
        Me.chkAllowPriceChg = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.grpMode = New System.Windows.Forms.GroupBox
        Me.chkClearExisting = New System.Windows.Forms.CheckBox
        Me.btnActivate = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.grpRestrict = New System.Windows.Forms.GroupBox
        Me.lbxWarehouses = New System.Windows.Forms.ListBox
        Me.lbxCreditReasons = New System.Windows.Forms.ListBox
        Me.chkDefaultCreditToUM1 = New System.Windows.Forms.CheckBox
        Me.chkAutoUpdateFiles = New System.Windows.Forms.CheckBox
        Me.chkClearScanner = New System.Windows.Forms.CheckBox
        Me.chkMultipleWarehouse = New System.Windows.Forms.CheckBox
        Me.chkAllowRetailInv = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkAllowPO = New System.Windows.Forms.CheckBox
        Me.chkAllowRoutes = New System.Windows.Forms.CheckBox
        Me.chkAllowPrebooks = New System.Windows.Forms.CheckBox
        Me.chkAllowLabels = New System.Windows.Forms.CheckBox
        Me.grpUnits = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkUnit1 = New System.Windows.Forms.CheckBox
        Me.chkUnit4 = New System.Windows.Forms.CheckBox
        Me.chkUnit2 = New System.Windows.Forms.CheckBox
        Me.chkUnit3 = New System.Windows.Forms.CheckBox
        Me.btnHelp = New System.Windows.Forms.Button
        Me.grpLabelPrinting = New System.Windows.Forms.GroupBox
        Me.chkAllowAutoLabels = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtVersions = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSheets = New System.Windows.Forms.TextBox
        Me.chkDOReporting = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkLabelPrinting = New System.Windows.Forms.CheckBox
        CType(Me.nudSeq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMode.SuspendLayout()
        Me.grpRestrict.SuspendLayout()
        Me.grpUnits.SuspendLayout()
        Me.grpLabelPrinting.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboMode
        '
        Me.cboMode.FormattingEnabled = True
        Me.cboMode.Items.AddRange(New Object() {"Salesman", "Customer"})
        Me.cboMode.Location = New System.Drawing.Point(63, 25)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(129, 21)
        Me.cboMode.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mode:"
        '
        'txtCustNo
        '
        Me.txtCustNo.Location = New System.Drawing.Point(131, 54)
        Me.txtCustNo.Name = "txtCustNo"
        Me.txtCustNo.Size = New System.Drawing.Size(61, 20)
        Me.txtCustNo.TabIndex = 2
        Me.txtCustNo.Text = "000000"
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.Location = New System.Drawing.Point(50, 56)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(61, 13)
        Me.lblMode.TabIndex = 2
        Me.lblMode.Text = "Customer#:"
        '
        'cboDevice
        '
        Me.cboDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDevice.FormattingEnabled = True
        Me.cboDevice.Items.AddRange(New Object() {"0", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cboDevice.Location = New System.Drawing.Point(131, 100)
        Me.cboDevice.Name = "cboDevice"
        Me.cboDevice.Size = New System.Drawing.Size(61, 21)
        Me.cboDevice.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(50, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Device Code: "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(50, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Export Seq: "
        '
        'nudSeq
        '
        Me.nudSeq.Location = New System.Drawing.Point(131, 124)
        Me.nudSeq.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSeq.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudSeq.Name = "nudSeq"
        Me.nudSeq.Size = New System.Drawing.Size(61, 20)
        Me.nudSeq.TabIndex = 5
        Me.nudSeq.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTest.Location = New System.Drawing.Point(13, 416)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(56, 20)
        Me.btnTest.TabIndex = 2
        Me.btnTest.Text = "&Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'lblSlsmnNo
        '
        Me.lblSlsmnNo.AutoSize = True
        Me.lblSlsmnNo.Location = New System.Drawing.Point(50, 80)
        Me.lblSlsmnNo.Name = "lblSlsmnNo"
        Me.lblSlsmnNo.Size = New System.Drawing.Size(63, 13)
        Me.lblSlsmnNo.TabIndex = 4
        Me.lblSlsmnNo.Text = "Salesman#:"
        '
        'txtSlsmnNo
        '
        Me.txtSlsmnNo.Location = New System.Drawing.Point(131, 77)
        Me.txtSlsmnNo.Name = "txtSlsmnNo"
        Me.txtSlsmnNo.Size = New System.Drawing.Size(61, 20)
        Me.txtSlsmnNo.TabIndex = 3
        Me.txtSlsmnNo.Text = "15"
        '
        'chkAllowedCR
        '
        Me.chkAllowedCR.AutoSize = True
        Me.chkAllowedCR.Location = New System.Drawing.Point(17, 97)
        Me.chkAllowedCR.Name = "chkAllowedCR"
        Me.chkAllowedCR.Size = New System.Drawing.Size(86, 17)
        Me.chkAllowedCR.TabIndex = 0
        Me.chkAllowedCR.Text = "Allow Credits"
        Me.chkAllowedCR.UseVisualStyleBackColor = True
        '
        'chkAllowPriceChg
        '
        Me.chkAllowPriceChg.AutoSize = True
        Me.chkAllowPriceChg.Location = New System.Drawing.Point(295, 118)
        Me.chkAllowPriceChg.Name = "chkAllowPriceChg"
        Me.chkAllowPriceChg.Size = New System.Drawing.Size(123, 17)
        Me.chkAllowPriceChg.TabIndex = 3
        Me.chkAllowPriceChg.Text = "Allow Price Changes"
        Me.chkAllowPriceChg.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(671, 416)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 20)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(613, 416)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(56, 20)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'grpMode
        '
        Me.grpMode.Controls.Add(Me.chkClearExisting)
        Me.grpMode.Controls.Add(Me.nudSeq)
        Me.grpMode.Controls.Add(Me.cboMode)
        Me.grpMode.Controls.Add(Me.Label5)
        Me.grpMode.Controls.Add(Me.Label1)
        Me.grpMode.Controls.Add(Me.cboDevice)
        Me.grpMode.Controls.Add(Me.Label2)
        Me.grpMode.Controls.Add(Me.txtCustNo)
        Me.grpMode.Controls.Add(Me.lblMode)
        Me.grpMode.Controls.Add(Me.lblSlsmnNo)
        Me.grpMode.Controls.Add(Me.txtSlsmnNo)
        Me.grpMode.Enabled = False
        Me.grpMode.Location = New System.Drawing.Point(12, 12)
        Me.grpMode.Name = "grpMode"
        Me.grpMode.Size = New System.Drawing.Size(226, 180)
        Me.grpMode.TabIndex = 0
        Me.grpMode.TabStop = False
        Me.grpMode.Text = "Select Mode"
        '
        'chkClearExisting
        '
        Me.chkClearExisting.AutoSize = True
        Me.chkClearExisting.Checked = True
        Me.chkClearExisting.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClearExisting.Location = New System.Drawing.Point(17, 155)
        Me.chkClearExisting.Name = "chkClearExisting"
        Me.chkClearExisting.Size = New System.Drawing.Size(89, 17)
        Me.chkClearExisting.TabIndex = 7
        Me.chkClearExisting.Text = "Clear Existing"
        Me.chkClearExisting.UseVisualStyleBackColor = True
        '
        'btnActivate
        '
        Me.btnActivate.Location = New System.Drawing.Point(143, 416)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(61, 23)
        Me.btnActivate.TabIndex = 6
        Me.btnActivate.Text = "&Activate"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(75, 416)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 20)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "&Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'grpRestrict
        '
        Me.grpRestrict.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.grpRestrict.Controls.Add(Me.lbxWarehouses)
        Me.grpRestrict.Controls.Add(Me.lbxCreditReasons)
        Me.grpRestrict.Controls.Add(Me.chkDefaultCreditToUM1)
        Me.grpRestrict.Controls.Add(Me.chkAutoUpdateFiles)
        Me.grpRestrict.Controls.Add(Me.chkClearScanner)
        Me.grpRestrict.Controls.Add(Me.chkMultipleWarehouse)
        Me.grpRestrict.Controls.Add(Me.chkAllowRetailInv)
        Me.grpRestrict.Controls.Add(Me.Label3)
        Me.grpRestrict.Controls.Add(Me.chkAllowPO)
        Me.grpRestrict.Controls.Add(Me.chkAllowRoutes)
        Me.grpRestrict.Controls.Add(Me.chkAllowPrebooks)
        Me.grpRestrict.Controls.Add(Me.chkAllowLabels)
        Me.grpRestrict.Controls.Add(Me.chkAllowedCR)
        Me.grpRestrict.Controls.Add(Me.chkAllowPriceChg)
        Me.grpRestrict.Enabled = False
        Me.grpRestrict.Location = New System.Drawing.Point(12, 198)
        Me.grpRestrict.Name = "grpRestrict"
        Me.grpRestrict.Size = New System.Drawing.Size(743, 211)
        Me.grpRestrict.TabIndex = 1
        Me.grpRestrict.TabStop = False
        Me.grpRestrict.Text = "Restrictions"
        '
        'lbxWarehouses
        '
        Me.lbxWarehouses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbxWarehouses.Enabled = False
        Me.lbxWarehouses.FormattingEnabled = True
        Me.lbxWarehouses.Location = New System.Drawing.Point(162, 117)
        Me.lbxWarehouses.Name = "lbxWarehouses"
        Me.lbxWarehouses.Size = New System.Drawing.Size(120, 56)
        Me.lbxWarehouses.TabIndex = 19
        '
        'lbxCreditReasons
        '
        Me.lbxCreditReasons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbxCreditReasons.Enabled = False
        Me.lbxCreditReasons.FormattingEnabled = True
        Me.lbxCreditReasons.Location = New System.Drawing.Point(17, 117)
        Me.lbxCreditReasons.Name = "lbxCreditReasons"
        Me.lbxCreditReasons.Size = New System.Drawing.Size(138, 56)
        Me.lbxCreditReasons.TabIndex = 18
        '
        'chkDefaultCreditToUM1
        '
        Me.chkDefaultCreditToUM1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDefaultCreditToUM1.AutoSize = True
        Me.chkDefaultCreditToUM1.Location = New System.Drawing.Point(17, 179)
        Me.chkDefaultCreditToUM1.Name = "chkDefaultCreditToUM1"
        Me.chkDefaultCreditToUM1.Size = New System.Drawing.Size(133, 17)
        Me.chkDefaultCreditToUM1.TabIndex = 17
        Me.chkDefaultCreditToUM1.Text = "Default Credits to UM1"
        Me.chkDefaultCreditToUM1.UseVisualStyleBackColor = True
        '
        'chkAutoUpdateFiles
        '
        Me.chkAutoUpdateFiles.AutoSize = True
        Me.chkAutoUpdateFiles.Location = New System.Drawing.Point(588, 161)
        Me.chkAutoUpdateFiles.Name = "chkAutoUpdateFiles"
        Me.chkAutoUpdateFiles.Size = New System.Drawing.Size(110, 17)
        Me.chkAutoUpdateFiles.TabIndex = 16
        Me.chkAutoUpdateFiles.Text = "Auto Update Files"
        Me.chkAutoUpdateFiles.UseVisualStyleBackColor = True
        '
        'chkClearScanner
        '
        Me.chkClearScanner.AutoSize = True
        Me.chkClearScanner.Location = New System.Drawing.Point(588, 141)
        Me.chkClearScanner.Name = "chkClearScanner"
        Me.chkClearScanner.Size = New System.Drawing.Size(145, 17)
        Me.chkClearScanner.TabIndex = 15
        Me.chkClearScanner.Text = "Clear Scanner After Load"
        Me.chkClearScanner.UseVisualStyleBackColor = True
        '
        'chkMultipleWarehouse
        '
        Me.chkMultipleWarehouse.AutoSize = True
        Me.chkMultipleWarehouse.Location = New System.Drawing.Point(162, 95)
        Me.chkMultipleWarehouse.Name = "chkMultipleWarehouse"
        Me.chkMultipleWarehouse.Size = New System.Drawing.Size(120, 17)
        Me.chkMultipleWarehouse.TabIndex = 14
        Me.chkMultipleWarehouse.Text = "Multiple Warehouse"
        Me.chkMultipleWarehouse.UseVisualStyleBackColor = True
        '
        'chkAllowRetailInv
        '
        Me.chkAllowRetailInv.AutoSize = True
        Me.chkAllowRetailInv.Location = New System.Drawing.Point(436, 118)
        Me.chkAllowRetailInv.Name = "chkAllowRetailInv"
        Me.chkAllowRetailInv.Size = New System.Drawing.Size(128, 17)
        Me.chkAllowRetailInv.TabIndex = 6
        Me.chkAllowRetailInv.Text = "Allow Retail Inventory"
        Me.chkAllowRetailInv.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(14, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(695, 68)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'chkAllowPO
        '
        Me.chkAllowPO.AutoSize = True
        Me.chkAllowPO.Location = New System.Drawing.Point(436, 161)
        Me.chkAllowPO.Name = "chkAllowPO"
        Me.chkAllowPO.Size = New System.Drawing.Size(96, 17)
        Me.chkAllowPO.TabIndex = 5
        Me.chkAllowPO.Text = "Allow PO Entry"
        Me.chkAllowPO.UseVisualStyleBackColor = True
        '
        'chkAllowRoutes
        '
        Me.chkAllowRoutes.AutoSize = True
        Me.chkAllowRoutes.Location = New System.Drawing.Point(294, 164)
        Me.chkAllowRoutes.Name = "chkAllowRoutes"
        Me.chkAllowRoutes.Size = New System.Drawing.Size(110, 17)
        Me.chkAllowRoutes.TabIndex = 4
        Me.chkAllowRoutes.Text = "Allow Route Entry"
        Me.chkAllowRoutes.UseVisualStyleBackColor = True
        '
        'chkAllowPrebooks
        '
        Me.chkAllowPrebooks.AutoSize = True
        Me.chkAllowPrebooks.Location = New System.Drawing.Point(436, 141)
        Me.chkAllowPrebooks.Name = "chkAllowPrebooks"
        Me.chkAllowPrebooks.Size = New System.Drawing.Size(99, 17)
        Me.chkAllowPrebooks.TabIndex = 2
        Me.chkAllowPrebooks.Text = "Allow Prebooks"
        Me.chkAllowPrebooks.UseVisualStyleBackColor = True
        '
        'chkAllowLabels
        '
        Me.chkAllowLabels.AutoSize = True
        Me.chkAllowLabels.Location = New System.Drawing.Point(294, 141)
        Me.chkAllowLabels.Name = "chkAllowLabels"
        Me.chkAllowLabels.Size = New System.Drawing.Size(128, 17)
        Me.chkAllowLabels.TabIndex = 1
        Me.chkAllowLabels.Text = "Allow Label Requests"
        Me.chkAllowLabels.UseVisualStyleBackColor = True
        '
        'grpUnits
        '
        Me.grpUnits.Controls.Add(Me.Label4)
        Me.grpUnits.Controls.Add(Me.chkUnit1)
        Me.grpUnits.Controls.Add(Me.chkUnit4)
        Me.grpUnits.Controls.Add(Me.chkUnit2)
        Me.grpUnits.Controls.Add(Me.chkUnit3)
        Me.grpUnits.Enabled = False
        Me.grpUnits.Location = New System.Drawing.Point(244, 12)
        Me.grpUnits.Name = "grpUnits"
        Me.grpUnits.Size = New System.Drawing.Size(150, 180)
        Me.grpUnits.TabIndex = 13
        Me.grpUnits.TabStop = False
        Me.grpUnits.Text = "Unit Scanning"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 42)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "If unit scanning is required, check off the units to include on the scan sheet."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUnit1
        '
        Me.chkUnit1.AutoSize = True
        Me.chkUnit1.Location = New System.Drawing.Point(15, 75)
        Me.chkUnit1.Name = "chkUnit1"
        Me.chkUnit1.Size = New System.Drawing.Size(54, 17)
        Me.chkUnit1.TabIndex = 9
        Me.chkUnit1.Text = "Unit 1"
        Me.chkUnit1.UseVisualStyleBackColor = True
        '
        'chkUnit4
        '
        Me.chkUnit4.AutoSize = True
        Me.chkUnit4.Location = New System.Drawing.Point(15, 144)
        Me.chkUnit4.Name = "chkUnit4"
        Me.chkUnit4.Size = New System.Drawing.Size(54, 17)
        Me.chkUnit4.TabIndex = 12
        Me.chkUnit4.Text = "Unit 4"
        Me.chkUnit4.UseVisualStyleBackColor = True
        '
        'chkUnit2
        '
        Me.chkUnit2.AutoSize = True
        Me.chkUnit2.Location = New System.Drawing.Point(15, 98)
        Me.chkUnit2.Name = "chkUnit2"
        Me.chkUnit2.Size = New System.Drawing.Size(54, 17)
        Me.chkUnit2.TabIndex = 10
        Me.chkUnit2.Text = "Unit 2"
        Me.chkUnit2.UseVisualStyleBackColor = True
        '
        'chkUnit3
        '
        Me.chkUnit3.AutoSize = True
        Me.chkUnit3.Location = New System.Drawing.Point(15, 121)
        Me.chkUnit3.Name = "chkUnit3"
        Me.chkUnit3.Size = New System.Drawing.Size(54, 17)
        Me.chkUnit3.TabIndex = 11
        Me.chkUnit3.Text = "Unit 3"
        Me.chkUnit3.UseVisualStyleBackColor = True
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
        'grpLabelPrinting
        '
        Me.grpLabelPrinting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLabelPrinting.Controls.Add(Me.chkAllowAutoLabels)
        Me.grpLabelPrinting.Controls.Add(Me.Label8)
        Me.grpLabelPrinting.Controls.Add(Me.txtVersions)
        Me.grpLabelPrinting.Controls.Add(Me.Label7)
        Me.grpLabelPrinting.Controls.Add(Me.txtSheets)
        Me.grpLabelPrinting.Controls.Add(Me.chkDOReporting)
        Me.grpLabelPrinting.Controls.Add(Me.Label6)
        Me.grpLabelPrinting.Controls.Add(Me.chkLabelPrinting)
        Me.grpLabelPrinting.Enabled = False
        Me.grpLabelPrinting.Location = New System.Drawing.Point(400, 12)
        Me.grpLabelPrinting.Name = "grpLabelPrinting"
        Me.grpLabelPrinting.Size = New System.Drawing.Size(355, 180)
        Me.grpLabelPrinting.TabIndex = 19
        Me.grpLabelPrinting.TabStop = False
        Me.grpLabelPrinting.Text = "Optional Functionality"
        '
        'chkAllowAutoLabels
        '
        Me.chkAllowAutoLabels.AutoSize = True
        Me.chkAllowAutoLabels.Enabled = False
        Me.chkAllowAutoLabels.Location = New System.Drawing.Point(239, 75)
        Me.chkAllowAutoLabels.Name = "chkAllowAutoLabels"
        Me.chkAllowAutoLabels.Size = New System.Drawing.Size(110, 17)
        Me.chkAllowAutoLabels.TabIndex = 17
        Me.chkAllowAutoLabels.Text = "Allow Auto Labels"
        Me.chkAllowAutoLabels.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(34, 121)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Versions"
        '
        'txtVersions
        '
        Me.txtVersions.Location = New System.Drawing.Point(87, 118)
        Me.txtVersions.Name = "txtVersions"
        Me.txtVersions.ReadOnly = True
        Me.txtVersions.Size = New System.Drawing.Size(262, 20)
        Me.txtVersions.TabIndex = 20
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(34, 95)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Sheets"
        '
        'txtSheets
        '
        Me.txtSheets.Location = New System.Drawing.Point(87, 92)
        Me.txtSheets.Name = "txtSheets"
        Me.txtSheets.ReadOnly = True
        Me.txtSheets.Size = New System.Drawing.Size(262, 20)
        Me.txtSheets.TabIndex = 18
        '
        'chkDOReporting
        '
        Me.chkDOReporting.AutoSize = True
        Me.chkDOReporting.Location = New System.Drawing.Point(19, 144)
        Me.chkDOReporting.Name = "chkDOReporting"
        Me.chkDOReporting.Size = New System.Drawing.Size(128, 17)
        Me.chkDOReporting.TabIndex = 17
        Me.chkDOReporting.Text = "CALRODOR Office Reporting"
        Me.chkDOReporting.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(333, 42)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Contact Northwind Supply at 555.010.0199 x100 for information on how to license this functiona" & _
            "lity."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkLabelPrinting
        '
        Me.chkLabelPrinting.AutoSize = True
        Me.chkLabelPrinting.Location = New System.Drawing.Point(19, 75)
        Me.chkLabelPrinting.Name = "chkLabelPrinting"
        Me.chkLabelPrinting.Size = New System.Drawing.Size(147, 17)
        Me.chkLabelPrinting.TabIndex = 15
        Me.chkLabelPrinting.Text = "Retail Shelf Label Printing"
        Me.chkLabelPrinting.UseVisualStyleBackColor = True
        '
        'frmCALRODORModeSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 465)
        Me.Controls.Add(Me.grpLabelPrinting)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.grpRestrict)
        Me.Controls.Add(Me.grpUnits)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.grpMode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCALRODORModeSettings"
        Me.Text = "CALRODOR Express - Mode Settings"
        CType(Me.nudSeq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMode.ResumeLayout(False)
        Me.grpMode.PerformLayout()
        Me.grpRestrict.ResumeLayout(False)
        Me.grpRestrict.PerformLayout()
        Me.grpUnits.ResumeLayout(False)
        Me.grpUnits.PerformLayout()
        Me.grpLabelPrinting.ResumeLayout(False)
        Me.grpLabelPrinting.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCustNo As System.Windows.Forms.TextBox
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents cboDevice As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSlsmnNo As System.Windows.Forms.Label
    Friend WithEvents txtSlsmnNo As System.Windows.Forms.TextBox
    Friend WithEvents chkAllowedCR As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowPriceChg As System.Windows.Forms.CheckBox
    Friend WithEvents nudSeq As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grpMode As System.Windows.Forms.GroupBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents grpRestrict As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllowPrebooks As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowLabels As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowRoutes As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowPO As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents chkAllowRetailInv As System.Windows.Forms.CheckBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents chkUnit4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnit3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnit2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnit1 As System.Windows.Forms.CheckBox
    Friend WithEvents grpUnits As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkMultipleWarehouse As System.Windows.Forms.CheckBox
    Friend WithEvents chkClearScanner As System.Windows.Forms.CheckBox
    Friend WithEvents grpLabelPrinting As System.Windows.Forms.GroupBox
    Friend WithEvents chkDOReporting As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkLabelPrinting As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtVersions As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSheets As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoUpdateFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowAutoLabels As System.Windows.Forms.CheckBox
    Friend WithEvents chkDefaultCreditToUM1 As System.Windows.Forms.CheckBox
    Friend WithEvents lbxWarehouses As System.Windows.Forms.ListBox
    Friend WithEvents lbxCreditReasons As System.Windows.Forms.ListBox
    Friend WithEvents chkClearExisting As System.Windows.Forms.CheckBox
End Class
