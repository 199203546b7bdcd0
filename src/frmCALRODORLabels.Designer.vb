<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCALRODORLabels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCALRODORLabels))
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpLabelSheets = New System.Windows.Forms.GroupBox
        Me.btnDLVersions = New System.Windows.Forms.Button
        Me.btnDLSheets = New System.Windows.Forms.Button
        Me.cboLabelVersion = New System.Windows.Forms.ComboBox
        Me.lblLSsize = New System.Windows.Forms.Label
        Me.cboLabelSheet = New System.Windows.Forms.ComboBox
        Me.grpPrintLabels = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.grpServerSettings = New System.Windows.Forms.GroupBox
        Me.txtLicApp = New System.Windows.Forms.TextBox
        Me.txtLicWin = New System.Windows.Forms.TextBox
        Me.lblAuthMsg = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCALRODORExpiration = New System.Windows.Forms.TextBox
        Me.txtCALRODORServer = New System.Windows.Forms.TextBox
        Me.btnAuthorize = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtAuthPass = New System.Windows.Forms.TextBox
        Me.txtAuthUser = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.grpSingle = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.dgSingleItem = New System.Windows.Forms.DataGridView
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPrice = New System.Windows.Forms.TextBox
        Me.lblSCPrint = New System.Windows.Forms.Label
        Me.cboUnit = New System.Windows.Forms.ComboBox
        Me.btnPrintSingle = New System.Windows.Forms.Button
        Me.lblItemNumber = New System.Windows.Forms.Label
        Me.txtItemNumber = New System.Windows.Forms.TextBox
        Me.rtbSLDesc = New System.Windows.Forms.RichTextBox
        Me.lblVersion = New System.Windows.Forms.Label
        Me.picExample = New System.Windows.Forms.PictureBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.grpBatches = New System.Windows.Forms.GroupBox
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.cboCustomers = New System.Windows.Forms.ComboBox
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCustNum = New System.Windows.Forms.TextBox
        Me.btnDLBatches = New System.Windows.Forms.Button
        Me.cboLabelBatches = New System.Windows.Forms.ComboBox
        Me.dgItems = New System.Windows.Forms.DataGridView
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.grpPrinted = New System.Windows.Forms.GroupBox
        Me.btnDelSaved = New System.Windows.Forms.Button
        Me.btnPrintSaved = New System.Windows.Forms.Button
        Me.cboSaved = New System.Windows.Forms.ComboBox
        Me.dgSaved = New System.Windows.Forms.DataGridView
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.grpLabelLogo = New System.Windows.Forms.GroupBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.txtLogoPosX = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.txtLogoWidth = New System.Windows.Forms.TextBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.txtLogoSpace = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.txtLogoPosY = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.txtLogoHeight = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.txtLogoFilename = New System.Windows.Forms.TextBox
        Me.chkPrintLogo = New System.Windows.Forms.CheckBox
        Me.txtLicenseKey = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpLabelSheets.SuspendLayout()
        Me.grpPrintLabels.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpServerSettings.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpSingle.SuspendLayout()
        CType(Me.dgSingleItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.grpBatches.SuspendLayout()
        CType(Me.dgItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.grpPrinted.SuspendLayout()
        CType(Me.dgSaved, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLabelLogo.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(721, 415)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(18, 23)
        Me.btnHelp.TabIndex = 19
        Me.btnHelp.Text = "?"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(664, 415)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(51, 23)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "E&xit"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpLabelSheets
        '
        Me.grpLabelSheets.Controls.Add(Me.btnDLVersions)
        Me.grpLabelSheets.Controls.Add(Me.btnDLSheets)
        Me.grpLabelSheets.Controls.Add(Me.cboLabelVersion)
        Me.grpLabelSheets.Controls.Add(Me.lblLSsize)
        Me.grpLabelSheets.Controls.Add(Me.cboLabelSheet)
        Me.grpLabelSheets.Enabled = False
        Me.grpLabelSheets.Location = New System.Drawing.Point(17, 222)
        Me.grpLabelSheets.Name = "grpLabelSheets"
        Me.grpLabelSheets.Size = New System.Drawing.Size(680, 77)
        Me.grpLabelSheets.TabIndex = 26
        Me.grpLabelSheets.TabStop = False
        Me.grpLabelSheets.Text = "Label Sheets and Versions"
        '
        'btnDLVersions
        '
        Me.btnDLVersions.Location = New System.Drawing.Point(279, 43)
        Me.btnDLVersions.Name = "btnDLVersions"
        Me.btnDLVersions.Size = New System.Drawing.Size(75, 23)
        Me.btnDLVersions.TabIndex = 104
        Me.btnDLVersions.Text = "Download"
        Me.btnDLVersions.UseVisualStyleBackColor = True
        '
        'btnDLSheets
        '
        Me.btnDLSheets.Location = New System.Drawing.Point(279, 17)
        Me.btnDLSheets.Name = "btnDLSheets"
        Me.btnDLSheets.Size = New System.Drawing.Size(75, 23)
        Me.btnDLSheets.TabIndex = 18
        Me.btnDLSheets.Text = "Download"
        Me.btnDLSheets.UseVisualStyleBackColor = True
        '
        'cboLabelVersion
        '
        Me.cboLabelVersion.FormattingEnabled = True
        Me.cboLabelVersion.Location = New System.Drawing.Point(16, 45)
        Me.cboLabelVersion.Name = "cboLabelVersion"
        Me.cboLabelVersion.Size = New System.Drawing.Size(257, 21)
        Me.cboLabelVersion.TabIndex = 1
        '
        'lblLSsize
        '
        Me.lblLSsize.AutoSize = True
        Me.lblLSsize.Location = New System.Drawing.Point(360, 22)
        Me.lblLSsize.Name = "lblLSsize"
        Me.lblLSsize.Size = New System.Drawing.Size(87, 13)
        Me.lblLSsize.TabIndex = 1
        Me.lblLSsize.Text = "Label Sheet Size"
        '
        'cboLabelSheet
        '
        Me.cboLabelSheet.FormattingEnabled = True
        Me.cboLabelSheet.Location = New System.Drawing.Point(16, 19)
        Me.cboLabelSheet.Name = "cboLabelSheet"
        Me.cboLabelSheet.Size = New System.Drawing.Size(257, 21)
        Me.cboLabelSheet.TabIndex = 0
        '
        'grpPrintLabels
        '
        Me.grpPrintLabels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPrintLabels.Controls.Add(Me.TabControl1)
        Me.grpPrintLabels.Location = New System.Drawing.Point(12, 12)
        Me.grpPrintLabels.Name = "grpPrintLabels"
        Me.grpPrintLabels.Size = New System.Drawing.Size(743, 397)
        Me.grpPrintLabels.TabIndex = 28
        Me.grpPrintLabels.TabStop = False
        Me.grpPrintLabels.Text = "Print Labels"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(6, 19)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(731, 362)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox8)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(723, 336)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Authorization"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.PictureBox1)
        Me.GroupBox8.Controls.Add(Me.grpServerSettings)
        Me.GroupBox8.Controls.Add(Me.btnAuthorize)
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.grpLabelSheets)
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.GroupBox8.Controls.Add(Me.txtAuthPass)
        Me.GroupBox8.Controls.Add(Me.txtAuthUser)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.ForeColor = System.Drawing.Color.Black
        Me.GroupBox8.Location = New System.Drawing.Point(14, 14)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(703, 305)
        Me.GroupBox8.TabIndex = 3
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Authorization"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(397, 19)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(300, 200)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 31
        Me.PictureBox1.TabStop = False
        '
        'grpServerSettings
        '
        Me.grpServerSettings.Controls.Add(Me.Label2)
        Me.grpServerSettings.Controls.Add(Me.txtLicenseKey)
        Me.grpServerSettings.Controls.Add(Me.txtLicApp)
        Me.grpServerSettings.Controls.Add(Me.txtLicWin)
        Me.grpServerSettings.Controls.Add(Me.lblAuthMsg)
        Me.grpServerSettings.Controls.Add(Me.Label6)
        Me.grpServerSettings.Controls.Add(Me.Label5)
        Me.grpServerSettings.Controls.Add(Me.txtCALRODORExpiration)
        Me.grpServerSettings.Controls.Add(Me.txtCALRODORServer)
        Me.grpServerSettings.Enabled = False
        Me.grpServerSettings.Location = New System.Drawing.Point(17, 123)
        Me.grpServerSettings.Name = "grpServerSettings"
        Me.grpServerSettings.Size = New System.Drawing.Size(373, 93)
        Me.grpServerSettings.TabIndex = 7
        Me.grpServerSettings.TabStop = False
        Me.grpServerSettings.Text = "Server Settings"
        '
        'txtLicApp
        '
        Me.txtLicApp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLicApp.Location = New System.Drawing.Point(170, 73)
        Me.txtLicApp.Name = "txtLicApp"
        Me.txtLicApp.ReadOnly = True
        Me.txtLicApp.Size = New System.Drawing.Size(0, 20)
        Me.txtLicApp.TabIndex = 15
        '
        'txtLicWin
        '
        Me.txtLicWin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLicWin.Location = New System.Drawing.Point(108, 73)
        Me.txtLicWin.Name = "txtLicWin"
        Me.txtLicWin.ReadOnly = True
        Me.txtLicWin.Size = New System.Drawing.Size(0, 20)
        Me.txtLicWin.TabIndex = 13
        '
        'lblAuthMsg
        '
        Me.lblAuthMsg.Location = New System.Drawing.Point(25, 47)
        Me.lblAuthMsg.Name = "lblAuthMsg"
        Me.lblAuthMsg.Size = New System.Drawing.Size(329, 20)
        Me.lblAuthMsg.TabIndex = 9
        Me.lblAuthMsg.Text = "Authorization is expired."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(196, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Expiration"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Company"
        '
        'txtCALRODORExpiration
        '
        Me.txtCALRODORExpiration.Location = New System.Drawing.Point(270, 19)
        Me.txtCALRODORExpiration.Name = "txtCALRODORExpiration"
        Me.txtCALRODORExpiration.ReadOnly = True
        Me.txtCALRODORExpiration.Size = New System.Drawing.Size(83, 20)
        Me.txtCALRODORExpiration.TabIndex = 2
        '
        'txtCALRODORServer
        '
        Me.txtCALRODORServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCALRODORServer.Location = New System.Drawing.Point(108, 19)
        Me.txtCALRODORServer.Name = "txtCALRODORServer"
        Me.txtCALRODORServer.ReadOnly = True
        Me.txtCALRODORServer.Size = New System.Drawing.Size(83, 20)
        Me.txtCALRODORServer.TabIndex = 0
        '
        'btnAuthorize
        '
        Me.btnAuthorize.Location = New System.Drawing.Point(216, 87)
        Me.btnAuthorize.Name = "btnAuthorize"
        Me.btnAuthorize.Size = New System.Drawing.Size(75, 23)
        Me.btnAuthorize.TabIndex = 6
        Me.btnAuthorize.Text = "Authorize"
        Me.btnAuthorize.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(31, 87)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Password"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(31, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Code"
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(6, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(384, 29)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "You must be authorized to use CALRODOR Express Label Printing.  Please enter a valid a" & _
            "uthorization code and password."
        '
        'txtAuthPass
        '
        Me.txtAuthPass.Location = New System.Drawing.Point(106, 85)
        Me.txtAuthPass.Name = "txtAuthPass"
        Me.txtAuthPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAuthPass.Size = New System.Drawing.Size(91, 20)
        Me.txtAuthPass.TabIndex = 2
        '
        'txtAuthUser
        '
        Me.txtAuthUser.Location = New System.Drawing.Point(106, 61)
        Me.txtAuthUser.Name = "txtAuthUser"
        Me.txtAuthUser.Size = New System.Drawing.Size(91, 20)
        Me.txtAuthUser.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpSingle)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(723, 336)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Single Label"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpSingle
        '
        Me.grpSingle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSingle.Controls.Add(Me.Label4)
        Me.grpSingle.Controls.Add(Me.dgSingleItem)
        Me.grpSingle.Controls.Add(Me.Label3)
        Me.grpSingle.Controls.Add(Me.txtPrice)
        Me.grpSingle.Controls.Add(Me.lblSCPrint)
        Me.grpSingle.Controls.Add(Me.cboUnit)
        Me.grpSingle.Controls.Add(Me.btnPrintSingle)
        Me.grpSingle.Controls.Add(Me.lblItemNumber)
        Me.grpSingle.Controls.Add(Me.txtItemNumber)
        Me.grpSingle.Controls.Add(Me.rtbSLDesc)
        Me.grpSingle.Controls.Add(Me.lblVersion)
        Me.grpSingle.Controls.Add(Me.picExample)
        Me.grpSingle.Location = New System.Drawing.Point(6, 6)
        Me.grpSingle.Name = "grpSingle"
        Me.grpSingle.Size = New System.Drawing.Size(711, 309)
        Me.grpSingle.TabIndex = 0
        Me.grpSingle.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(240, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 126
        Me.Label4.Text = "Label Data"
        Me.Label4.Visible = False
        '
        'dgSingleItem
        '
        Me.dgSingleItem.AllowUserToAddRows = False
        Me.dgSingleItem.AllowUserToDeleteRows = False
        Me.dgSingleItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSingleItem.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgSingleItem.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSingleItem.Location = New System.Drawing.Point(243, 91)
        Me.dgSingleItem.Name = "dgSingleItem"
        Me.dgSingleItem.Size = New System.Drawing.Size(462, 212)
        Me.dgSingleItem.TabIndex = 125
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(159, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 124
        Me.Label3.Text = "Price on Label"
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(152, 91)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(79, 20)
        Me.txtPrice.TabIndex = 119
        Me.txtPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSCPrint
        '
        Me.lblSCPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSCPrint.AutoSize = True
        Me.lblSCPrint.Location = New System.Drawing.Point(304, 125)
        Me.lblSCPrint.Name = "lblSCPrint"
        Me.lblSCPrint.Size = New System.Drawing.Size(114, 13)
        Me.lblSCPrint.TabIndex = 123
        Me.lblSCPrint.Text = "Scancode Unit to Print"
        '
        'cboUnit
        '
        Me.cboUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(307, 144)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(111, 21)
        Me.cboUnit.TabIndex = 118
        '
        'btnPrintSingle
        '
        Me.btnPrintSingle.Location = New System.Drawing.Point(152, 142)
        Me.btnPrintSingle.Name = "btnPrintSingle"
        Me.btnPrintSingle.Size = New System.Drawing.Size(75, 23)
        Me.btnPrintSingle.TabIndex = 120
        Me.btnPrintSingle.Text = "&Print"
        Me.btnPrintSingle.UseVisualStyleBackColor = True
        '
        'lblItemNumber
        '
        Me.lblItemNumber.AutoSize = True
        Me.lblItemNumber.Location = New System.Drawing.Point(6, 75)
        Me.lblItemNumber.Name = "lblItemNumber"
        Me.lblItemNumber.Size = New System.Drawing.Size(94, 13)
        Me.lblItemNumber.TabIndex = 122
        Me.lblItemNumber.Text = "Item Number/UPC"
        '
        'txtItemNumber
        '
        Me.txtItemNumber.Location = New System.Drawing.Point(6, 91)
        Me.txtItemNumber.Name = "txtItemNumber"
        Me.txtItemNumber.Size = New System.Drawing.Size(140, 20)
        Me.txtItemNumber.TabIndex = 117
        '
        'rtbSLDesc
        '
        Me.rtbSLDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbSLDesc.BackColor = System.Drawing.Color.Silver
        Me.rtbSLDesc.Enabled = False
        Me.rtbSLDesc.Location = New System.Drawing.Point(6, 19)
        Me.rtbSLDesc.Name = "rtbSLDesc"
        Me.rtbSLDesc.ReadOnly = True
        Me.rtbSLDesc.Size = New System.Drawing.Size(699, 48)
        Me.rtbSLDesc.TabIndex = 115
        Me.rtbSLDesc.Text = "Enter the item number of the label to print."
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(6, 168)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(69, 13)
        Me.lblVersion.TabIndex = 116
        Me.lblVersion.Text = "Label to Print"
        Me.lblVersion.Visible = False
        '
        'picExample
        '
        Me.picExample.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picExample.Location = New System.Drawing.Point(9, 184)
        Me.picExample.Name = "picExample"
        Me.picExample.Size = New System.Drawing.Size(225, 119)
        Me.picExample.TabIndex = 121
        Me.picExample.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpBatches)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(723, 336)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Label Batches"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grpBatches
        '
        Me.grpBatches.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBatches.Controls.Add(Me.btnRefresh)
        Me.grpBatches.Controls.Add(Me.cboCustomers)
        Me.grpBatches.Controls.Add(Me.btnDelete)
        Me.grpBatches.Controls.Add(Me.btnPrint)
        Me.grpBatches.Controls.Add(Me.Label1)
        Me.grpBatches.Controls.Add(Me.txtCustNum)
        Me.grpBatches.Controls.Add(Me.btnDLBatches)
        Me.grpBatches.Controls.Add(Me.cboLabelBatches)
        Me.grpBatches.Controls.Add(Me.dgItems)
        Me.grpBatches.Location = New System.Drawing.Point(6, 6)
        Me.grpBatches.Name = "grpBatches"
        Me.grpBatches.Size = New System.Drawing.Size(711, 324)
        Me.grpBatches.TabIndex = 0
        Me.grpBatches.TabStop = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(10, 295)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 52
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'cboCustomers
        '
        Me.cboCustomers.FormattingEnabled = True
        Me.cboCustomers.Location = New System.Drawing.Point(10, 20)
        Me.cboCustomers.Name = "cboCustomers"
        Me.cboCustomers.Size = New System.Drawing.Size(80, 21)
        Me.cboCustomers.TabIndex = 51
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(10, 266)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 50
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(630, 266)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 49
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(96, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Customer#"
        '
        'txtCustNum
        '
        Me.txtCustNum.Location = New System.Drawing.Point(160, 20)
        Me.txtCustNum.Name = "txtCustNum"
        Me.txtCustNum.Size = New System.Drawing.Size(65, 20)
        Me.txtCustNum.TabIndex = 47
        '
        'btnDLBatches
        '
        Me.btnDLBatches.Location = New System.Drawing.Point(231, 18)
        Me.btnDLBatches.Name = "btnDLBatches"
        Me.btnDLBatches.Size = New System.Drawing.Size(65, 23)
        Me.btnDLBatches.TabIndex = 46
        Me.btnDLBatches.Text = "Download"
        Me.btnDLBatches.UseVisualStyleBackColor = True
        '
        'cboLabelBatches
        '
        Me.cboLabelBatches.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLabelBatches.FormattingEnabled = True
        Me.cboLabelBatches.Location = New System.Drawing.Point(302, 20)
        Me.cboLabelBatches.Name = "cboLabelBatches"
        Me.cboLabelBatches.Size = New System.Drawing.Size(400, 21)
        Me.cboLabelBatches.TabIndex = 45
        '
        'dgItems
        '
        Me.dgItems.AllowUserToAddRows = False
        Me.dgItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgItems.Location = New System.Drawing.Point(10, 54)
        Me.dgItems.Name = "dgItems"
        Me.dgItems.Size = New System.Drawing.Size(695, 206)
        Me.dgItems.TabIndex = 44
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpPrinted)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(723, 336)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Printed Batches"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpPrinted
        '
        Me.grpPrinted.Controls.Add(Me.btnDelSaved)
        Me.grpPrinted.Controls.Add(Me.btnPrintSaved)
        Me.grpPrinted.Controls.Add(Me.cboSaved)
        Me.grpPrinted.Controls.Add(Me.dgSaved)
        Me.grpPrinted.Location = New System.Drawing.Point(3, 3)
        Me.grpPrinted.Name = "grpPrinted"
        Me.grpPrinted.Size = New System.Drawing.Size(714, 330)
        Me.grpPrinted.TabIndex = 0
        Me.grpPrinted.TabStop = False
        '
        'btnDelSaved
        '
        Me.btnDelSaved.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelSaved.Location = New System.Drawing.Point(10, 277)
        Me.btnDelSaved.Name = "btnDelSaved"
        Me.btnDelSaved.Size = New System.Drawing.Size(75, 23)
        Me.btnDelSaved.TabIndex = 44
        Me.btnDelSaved.Text = "Delete"
        Me.btnDelSaved.UseVisualStyleBackColor = True
        '
        'btnPrintSaved
        '
        Me.btnPrintSaved.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrintSaved.Location = New System.Drawing.Point(630, 277)
        Me.btnPrintSaved.Name = "btnPrintSaved"
        Me.btnPrintSaved.Size = New System.Drawing.Size(75, 23)
        Me.btnPrintSaved.TabIndex = 43
        Me.btnPrintSaved.Text = "&Print"
        Me.btnPrintSaved.UseVisualStyleBackColor = True
        '
        'cboSaved
        '
        Me.cboSaved.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSaved.FormattingEnabled = True
        Me.cboSaved.Location = New System.Drawing.Point(241, 30)
        Me.cboSaved.Name = "cboSaved"
        Me.cboSaved.Size = New System.Drawing.Size(460, 21)
        Me.cboSaved.TabIndex = 42
        '
        'dgSaved
        '
        Me.dgSaved.AllowUserToAddRows = False
        Me.dgSaved.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSaved.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSaved.Location = New System.Drawing.Point(10, 64)
        Me.dgSaved.Name = "dgSaved"
        Me.dgSaved.Size = New System.Drawing.Size(695, 207)
        Me.dgSaved.TabIndex = 41
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.picLogo)
        Me.TabPage4.Controls.Add(Me.grpLabelLogo)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(723, 336)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Label Logo"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picLogo.Location = New System.Drawing.Point(10, 137)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(707, 186)
        Me.picLogo.TabIndex = 142
        Me.picLogo.TabStop = False
        '
        'grpLabelLogo
        '
        Me.grpLabelLogo.Controls.Add(Me.Label50)
        Me.grpLabelLogo.Controls.Add(Me.txtLogoPosX)
        Me.grpLabelLogo.Controls.Add(Me.Label49)
        Me.grpLabelLogo.Controls.Add(Me.txtLogoWidth)
        Me.grpLabelLogo.Controls.Add(Me.Label48)
        Me.grpLabelLogo.Controls.Add(Me.txtLogoSpace)
        Me.grpLabelLogo.Controls.Add(Me.Label46)
        Me.grpLabelLogo.Controls.Add(Me.txtLogoPosY)
        Me.grpLabelLogo.Controls.Add(Me.Label47)
        Me.grpLabelLogo.Controls.Add(Me.txtLogoHeight)
        Me.grpLabelLogo.Controls.Add(Me.Label45)
        Me.grpLabelLogo.Controls.Add(Me.txtLogoFilename)
        Me.grpLabelLogo.Controls.Add(Me.chkPrintLogo)
        Me.grpLabelLogo.Location = New System.Drawing.Point(10, 12)
        Me.grpLabelLogo.Name = "grpLabelLogo"
        Me.grpLabelLogo.Size = New System.Drawing.Size(400, 119)
        Me.grpLabelLogo.TabIndex = 141
        Me.grpLabelLogo.TabStop = False
        Me.grpLabelLogo.Text = "Print Logo on Labels"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(240, 22)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(14, 13)
        Me.Label50.TabIndex = 152
        Me.Label50.Text = "X"
        '
        'txtLogoPosX
        '
        Me.txtLogoPosX.Location = New System.Drawing.Point(228, 38)
        Me.txtLogoPosX.Name = "txtLogoPosX"
        Me.txtLogoPosX.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtLogoPosX.Size = New System.Drawing.Size(40, 20)
        Me.txtLogoPosX.TabIndex = 151
        Me.txtLogoPosX.Text = "5"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(162, 22)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(35, 13)
        Me.Label49.TabIndex = 150
        Me.Label49.Text = "Width"
        '
        'txtLogoWidth
        '
        Me.txtLogoWidth.Location = New System.Drawing.Point(157, 38)
        Me.txtLogoWidth.Name = "txtLogoWidth"
        Me.txtLogoWidth.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtLogoWidth.Size = New System.Drawing.Size(40, 20)
        Me.txtLogoWidth.TabIndex = 149
        Me.txtLogoWidth.Text = "25"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(339, 22)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(38, 13)
        Me.Label48.TabIndex = 148
        Me.Label48.Text = "Space"
        '
        'txtLogoSpace
        '
        Me.txtLogoSpace.Location = New System.Drawing.Point(336, 38)
        Me.txtLogoSpace.Name = "txtLogoSpace"
        Me.txtLogoSpace.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtLogoSpace.Size = New System.Drawing.Size(41, 20)
        Me.txtLogoSpace.TabIndex = 147
        Me.txtLogoSpace.Text = "5"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(287, 22)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(14, 13)
        Me.Label46.TabIndex = 146
        Me.Label46.Text = "Y"
        '
        'txtLogoPosY
        '
        Me.txtLogoPosY.Location = New System.Drawing.Point(274, 38)
        Me.txtLogoPosY.Name = "txtLogoPosY"
        Me.txtLogoPosY.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtLogoPosY.Size = New System.Drawing.Size(41, 20)
        Me.txtLogoPosY.TabIndex = 145
        Me.txtLogoPosY.Text = "63"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(107, 22)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(38, 13)
        Me.Label47.TabIndex = 144
        Me.Label47.Text = "Height"
        '
        'txtLogoHeight
        '
        Me.txtLogoHeight.Location = New System.Drawing.Point(105, 38)
        Me.txtLogoHeight.Name = "txtLogoHeight"
        Me.txtLogoHeight.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtLogoHeight.Size = New System.Drawing.Size(40, 20)
        Me.txtLogoHeight.TabIndex = 143
        Me.txtLogoHeight.Text = "25"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(6, 77)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(217, 13)
        Me.Label45.TabIndex = 141
        Me.Label45.Text = "Logo Filename (such as ""c:\CALRODOR\Logo.jpg"")"
        '
        'txtLogoFilename
        '
        Me.txtLogoFilename.Location = New System.Drawing.Point(7, 93)
        Me.txtLogoFilename.Name = "txtLogoFilename"
        Me.txtLogoFilename.Size = New System.Drawing.Size(373, 20)
        Me.txtLogoFilename.TabIndex = 142
        Me.txtLogoFilename.Text = "C:\CALRODOR\Logo.jpg"
        '
        'chkPrintLogo
        '
        Me.chkPrintLogo.AutoSize = True
        Me.chkPrintLogo.Location = New System.Drawing.Point(9, 38)
        Me.chkPrintLogo.Name = "chkPrintLogo"
        Me.chkPrintLogo.Size = New System.Drawing.Size(74, 17)
        Me.chkPrintLogo.TabIndex = 140
        Me.chkPrintLogo.Text = "Print Logo"
        Me.chkPrintLogo.UseVisualStyleBackColor = True
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLicenseKey.Location = New System.Drawing.Point(108, 67)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.ReadOnly = True
        Me.txtLicenseKey.Size = New System.Drawing.Size(245, 20)
        Me.txtLicenseKey.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "License Key"
        '
        'frmCALRODORLabels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 450)
        Me.Controls.Add(Me.grpPrintLabels)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCALRODORLabels"
        Me.Text = "frmCALRODORLabels"
        Me.grpLabelSheets.ResumeLayout(False)
        Me.grpLabelSheets.PerformLayout()
        Me.grpPrintLabels.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpServerSettings.ResumeLayout(False)
        Me.grpServerSettings.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.grpSingle.ResumeLayout(False)
        Me.grpSingle.PerformLayout()
        CType(Me.dgSingleItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.grpBatches.ResumeLayout(False)
        Me.grpBatches.PerformLayout()
        CType(Me.dgItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.grpPrinted.ResumeLayout(False)
        CType(Me.dgSaved, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLabelLogo.ResumeLayout(False)
        Me.grpLabelLogo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpLabelSheets As System.Windows.Forms.GroupBox
    Friend WithEvents cboLabelSheet As System.Windows.Forms.ComboBox
    Friend WithEvents lblLSsize As System.Windows.Forms.Label
    Friend WithEvents cboLabelVersion As System.Windows.Forms.ComboBox
    Friend WithEvents grpPrintLabels As System.Windows.Forms.GroupBox
    Friend WithEvents btnDLSheets As System.Windows.Forms.Button
    Friend WithEvents btnDLVersions As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grpLabelLogo As System.Windows.Forms.GroupBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents txtLogoPosX As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txtLogoWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents txtLogoSpace As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtLogoPosY As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtLogoHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtLogoFilename As System.Windows.Forms.TextBox
    Friend WithEvents chkPrintLogo As System.Windows.Forms.CheckBox
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents grpServerSettings As System.Windows.Forms.GroupBox
    Friend WithEvents txtLicApp As System.Windows.Forms.TextBox
    Friend WithEvents txtLicWin As System.Windows.Forms.TextBox
    Friend WithEvents lblAuthMsg As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCALRODORExpiration As System.Windows.Forms.TextBox
    Friend WithEvents txtCALRODORServer As System.Windows.Forms.TextBox
    Friend WithEvents btnAuthorize As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAuthPass As System.Windows.Forms.TextBox
    Friend WithEvents txtAuthUser As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents grpSingle As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgSingleItem As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblSCPrint As System.Windows.Forms.Label
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents btnPrintSingle As System.Windows.Forms.Button
    Friend WithEvents lblItemNumber As System.Windows.Forms.Label
    Friend WithEvents txtItemNumber As System.Windows.Forms.TextBox
    Friend WithEvents rtbSLDesc As System.Windows.Forms.RichTextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents picExample As System.Windows.Forms.PictureBox
    Friend WithEvents grpBatches As System.Windows.Forms.GroupBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents cboCustomers As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCustNum As System.Windows.Forms.TextBox
    Friend WithEvents btnDLBatches As System.Windows.Forms.Button
    Friend WithEvents cboLabelBatches As System.Windows.Forms.ComboBox
    Friend WithEvents dgItems As System.Windows.Forms.DataGridView
    Friend WithEvents grpPrinted As System.Windows.Forms.GroupBox
    Friend WithEvents btnDelSaved As System.Windows.Forms.Button
    Friend WithEvents btnPrintSaved As System.Windows.Forms.Button
    Friend WithEvents cboSaved As System.Windows.Forms.ComboBox
    Friend WithEvents dgSaved As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
End Class
