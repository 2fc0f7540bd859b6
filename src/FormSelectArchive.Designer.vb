<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelectArchive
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
        Me.SelectLabel = New System.Windows.Forms.Label()
        Me.HouseholdsButton = New System.Windows.Forms.Button()
        Me.IndividualsButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SelectLabel
        '
        Me.SelectLabel.BackColor = System.Drawing.Color.Transparent
        Me.SelectLabel.Location = New System.Drawing.Point(12, 9)
        Me.SelectLabel.Name = "SelectLabel"
        Me.SelectLabel.Size = New System.Drawing.Size(200, 23)
        Me.SelectLabel.TabIndex = 2
        Me.SelectLabel.Text = "Which archive do you want to view?"
        Me.SelectLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'HouseholdsButton
        '
        Me.HouseholdsButton.BackColor = System.Drawing.SystemColors.Control
        Me.HouseholdsButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.HouseholdsButton.Location = New System.Drawing.Point(15, 40)
        Me.HouseholdsButton.Name = "HouseholdsButton"
        Me.HouseholdsButton.Size = New System.Drawing.Size(95, 23)
        Me.HouseholdsButton.TabIndex = 0
        Me.HouseholdsButton.Text = "Households"
        Me.HouseholdsButton.UseVisualStyleBackColor = False
        '
        'IndividualsButton
        '
        Me.IndividualsButton.BackColor = System.Drawing.SystemColors.Control
        Me.IndividualsButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me.IndividualsButton.Location = New System.Drawing.Point(120, 40)
        Me.IndividualsButton.Name = "IndividualsButton"
        Me.IndividualsButton.Size = New System.Drawing.Size(95, 23)
        Me.IndividualsButton.TabIndex = 1
        Me.IndividualsButton.Text = "Individuals"
        Me.IndividualsButton.UseVisualStyleBackColor = False
        '
        'FormSelectArchive
        '
        Me.AcceptButton = Me.HouseholdsButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "Archives"
        Me.ClientSize = New System.Drawing.Size(230, 76)
        Me.ControlBox = False
        Me.Controls.Add(Me.IndividualsButton)
        Me.Controls.Add(Me.HouseholdsButton)
        Me.Controls.Add(Me.SelectLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSelectArchive"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectLabel As System.Windows.Forms.Label
    Friend WithEvents HouseholdsButton As System.Windows.Forms.Button
    Friend WithEvents IndividualsButton As System.Windows.Forms.Button
End Class
