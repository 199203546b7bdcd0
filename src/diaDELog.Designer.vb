<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diaDELog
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
        Me.rtbMessage = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'rtbMessage
        '
        Me.rtbMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbMessage.Location = New System.Drawing.Point(12, 12)
        Me.rtbMessage.Name = "rtbMessage"
        Me.rtbMessage.Size = New System.Drawing.Size(637, 448)
        Me.rtbMessage.TabIndex = 0
        Me.rtbMessage.Text = ""
        '
        'diaDELog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 472)
        Me.Controls.Add(Me.rtbMessage)
        Me.Name = "diaDELog"
        Me.Text = "CALRODOR Express - Log "
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbMessage As System.Windows.Forms.RichTextBox
End Class
