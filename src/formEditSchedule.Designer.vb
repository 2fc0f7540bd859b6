Option Compare Text
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formEditSchedule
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formEditSchedule))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FirstDate = New System.Windows.Forms.DateTimePicker()
        Me.LastDate = New System.Windows.Forms.DateTimePicker()
        Me.DatesList = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.DoneButton = New System.Windows.Forms.ToolStripButton()
        Me.Cancel_Button = New System.Windows.Forms.ToolStripButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Frequency = New System.Windows.Forms.ComboBox()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.RestoreButton = New System.Windows.Forms.Button()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.SessionsLabel = New System.Windows.Forms.Label()
        Me.Sessions = New System.Windows.Forms.NumericUpDown()
        Me.DatesPanel = New System.Windows.Forms.Panel()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.Sessions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DatesPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(103, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Last Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 15)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "First Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FirstDate
        '
        Me.FirstDate.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FirstDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FirstDate.Location = New System.Drawing.Point(3, 19)
        Me.FirstDate.Name = "FirstDate"
        Me.FirstDate.Size = New System.Drawing.Size(94, 20)
        Me.FirstDate.TabIndex = 1
        Me.FirstDate.Tag = "First Date"
        '
        'LastDate
        '
        Me.LastDate.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LastDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.LastDate.Location = New System.Drawing.Point(106, 19)
        Me.LastDate.Name = "LastDate"
        Me.LastDate.Size = New System.Drawing.Size(94, 20)
        Me.LastDate.TabIndex = 2
        Me.LastDate.Tag = "Last Date"
        '
        'DatesList
        '
        Me.DatesList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DatesList.FormatString = "d"
        Me.DatesList.FormattingEnabled = True
        Me.DatesList.IntegralHeight = False
        Me.DatesList.Location = New System.Drawing.Point(3, 63)
        Me.DatesList.Name = "DatesList"
        Me.DatesList.Size = New System.Drawing.Size(140, 323)
        Me.DatesList.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(0, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 15)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Dates"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AllowMerge = False
        Me.ToolStrip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DoneButton, Me.Cancel_Button})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.ShowItemToolTips = False
        Me.ToolStrip2.Size = New System.Drawing.Size(218, 25)
        Me.ToolStrip2.TabIndex = 23
        Me.ToolStrip2.Text = "ToolStrip1"
        '
        'DoneButton
        '
        Me.DoneButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.DoneButton.Image = CType(resources.GetObject("DoneButton.Image"), System.Drawing.Image)
        Me.DoneButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.Size = New System.Drawing.Size(37, 22)
        Me.DoneButton.Text = "Done"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Cancel_Button.Image = CType(resources.GetObject("Cancel_Button.Image"), System.Drawing.Image)
        Me.Cancel_Button.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(44, 22)
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(6, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 15)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Frequency"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frequency
        '
        Me.Frequency.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Frequency.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Frequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Frequency.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Frequency.FormattingEnabled = True
        Me.Frequency.Location = New System.Drawing.Point(9, 48)
        Me.Frequency.Margin = New System.Windows.Forms.Padding(0)
        Me.Frequency.Name = "Frequency"
        Me.Frequency.Size = New System.Drawing.Size(94, 21)
        Me.Frequency.TabIndex = 25
        Me.Frequency.Tag = "Frequency"
        '
        'RemoveButton
        '
        Me.RemoveButton.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveButton.Location = New System.Drawing.Point(149, 63)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(60, 23)
        Me.RemoveButton.TabIndex = 26
        Me.RemoveButton.TabStop = False
        Me.RemoveButton.Text = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = False
        '
        'RestoreButton
        '
        Me.RestoreButton.BackColor = System.Drawing.SystemColors.Control
        Me.RestoreButton.Location = New System.Drawing.Point(149, 92)
        Me.RestoreButton.Name = "RestoreButton"
        Me.RestoreButton.Size = New System.Drawing.Size(60, 23)
        Me.RestoreButton.TabIndex = 27
        Me.RestoreButton.TabStop = False
        Me.RestoreButton.Text = "Restore"
        Me.RestoreButton.UseVisualStyleBackColor = False
        '
        'ResetButton
        '
        Me.ResetButton.BackColor = System.Drawing.SystemColors.Control
        Me.ResetButton.Location = New System.Drawing.Point(149, 121)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(60, 23)
        Me.ResetButton.TabIndex = 28
        Me.ResetButton.TabStop = False
        Me.ResetButton.Text = "Reset"
        Me.ResetButton.UseVisualStyleBackColor = False
        '
        'SessionsLabel
        '
        Me.SessionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SessionsLabel.Location = New System.Drawing.Point(109, 27)
        Me.SessionsLabel.Name = "SessionsLabel"
        Me.SessionsLabel.Size = New System.Drawing.Size(58, 20)
        Me.SessionsLabel.TabIndex = 54
        Me.SessionsLabel.Text = "Sessions"
        Me.SessionsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sessions
        '
        Me.Sessions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sessions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Sessions.Location = New System.Drawing.Point(112, 48)
        Me.Sessions.Maximum = New Decimal(New Integer() {52, 0, 0, 0})
        Me.Sessions.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Sessions.Name = "Sessions"
        Me.Sessions.Size = New System.Drawing.Size(43, 20)
        Me.Sessions.TabIndex = 53
        Me.Sessions.TabStop = False
        Me.Sessions.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Sessions.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DatesPanel
        '
        Me.DatesPanel.Controls.Add(Me.FirstDate)
        Me.DatesPanel.Controls.Add(Me.Label1)
        Me.DatesPanel.Controls.Add(Me.Label2)
        Me.DatesPanel.Controls.Add(Me.ResetButton)
        Me.DatesPanel.Controls.Add(Me.LastDate)
        Me.DatesPanel.Controls.Add(Me.RestoreButton)
        Me.DatesPanel.Controls.Add(Me.DatesList)
        Me.DatesPanel.Controls.Add(Me.RemoveButton)
        Me.DatesPanel.Controls.Add(Me.Label3)
        Me.DatesPanel.Location = New System.Drawing.Point(6, 73)
        Me.DatesPanel.Name = "DatesPanel"
        Me.DatesPanel.Size = New System.Drawing.Size(212, 394)
        Me.DatesPanel.TabIndex = 55
        '
        'formEditSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "FormEditSchedule"
        Me.ClientSize = New System.Drawing.Size(218, 468)
        Me.ControlBox = False
        Me.Controls.Add(Me.DatesPanel)
        Me.Controls.Add(Me.SessionsLabel)
        Me.Controls.Add(Me.Sessions)
        Me.Controls.Add(Me.Frequency)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formEditSchedule"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.Sessions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DatesPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FirstDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LastDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DatesList As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents DoneButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cancel_Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Frequency As System.Windows.Forms.ComboBox
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents RestoreButton As System.Windows.Forms.Button
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents SessionsLabel As System.Windows.Forms.Label
    Friend WithEvents Sessions As System.Windows.Forms.NumericUpDown
    Friend WithEvents DatesPanel As System.Windows.Forms.Panel
End Class
