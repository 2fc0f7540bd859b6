<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formPleaseWait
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
        Me.WaitLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'WaitLabel
        '
        Me.WaitLabel.BackColor = System.Drawing.Color.Transparent
        Me.WaitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WaitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WaitLabel.Location = New System.Drawing.Point(0, 0)
        Me.WaitLabel.Name = "WaitLabel"
        Me.WaitLabel.Size = New System.Drawing.Size(234, 61)
        Me.WaitLabel.TabIndex = 0
        Me.WaitLabel.Text = "Please wait..."
        Me.WaitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'formPleaseWait
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "Please wait"
        Me.ClientSize = New System.Drawing.Size(234, 61)
        Me.ControlBox = False
        Me.Controls.Add(Me.WaitLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formPleaseWait"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WaitLabel As System.Windows.Forms.Label
End Class
