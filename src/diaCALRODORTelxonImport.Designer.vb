<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diaCALRODORTelxonImport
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lbxCommMessages = New System.Windows.Forms.ListBox
        Me.btnReceive = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.tmrRead = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lbxCommMessages
        '
        Me.lbxCommMessages.Location = New System.Drawing.Point(12, 12)
        Me.lbxCommMessages.Name = "lbxCommMessages"
        Me.lbxCommMessages.Size = New System.Drawing.Size(460, 290)
        Me.lbxCommMessages.TabIndex = 0
        '
        'btnReceive
        '
        Me.btnReceive.Location = New System.Drawing.Point(316, 312)
        Me.btnReceive.Name = "btnReceive"
        Me.btnReceive.Size = New System.Drawing.Size(75, 23)
        Me.btnReceive.TabIndex = 1
        Me.btnReceive.Text = "&Receive"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(397, 312)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        '
        'tmrRead
        '
        Me.tmrRead.Interval = 500
        '
        'diaCALRODORTelxonImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(484, 347)
        Me.Controls.Add(Me.lbxCommMessages)
        Me.Controls.Add(Me.btnReceive)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "diaCALRODORTelxonImport"
        Me.Text = "Telxon Import"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbxCommMessages As System.Windows.Forms.ListBox
    Friend WithEvents btnReceive As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tmrRead As System.Windows.Forms.Timer
End Class
