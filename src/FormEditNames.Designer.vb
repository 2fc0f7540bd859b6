<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEditNames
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEditNames))
    Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
    Me.SaveButton = New System.Windows.Forms.ToolStripButton()
    Me.SaveSeparator = New System.Windows.Forms.ToolStripSeparator()
    Me.CloseButton = New System.Windows.Forms.ToolStripButton()
    Me.RemoveButton = New System.Windows.Forms.Button()
    Me.AddButton = New System.Windows.Forms.Button()
    Me.MoveUpButton = New System.Windows.Forms.Button()
    Me.MoveDownButton = New System.Windows.Forms.Button()
    Me.RenameButton = New System.Windows.Forms.Button()
    Me.SortButton = New System.Windows.Forms.Button()
    Me.NamesList = New CalsaTor.OrderedListBox()
    Me.EditScheduleButton = New System.Windows.Forms.Button()
    Me.ToolStrip2.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolStrip2
    '
    Me.ToolStrip2.AllowMerge = False
    Me.ToolStrip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ToolStrip2.GripMargin = New System.Windows.Forms.Padding(1)
    Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveButton, Me.SaveSeparator, Me.CloseButton})
    Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip2.Name = "ToolStrip2"
    Me.ToolStrip2.ShowItemToolTips = False
    Me.ToolStrip2.Size = New System.Drawing.Size(451, 25)
    Me.ToolStrip2.TabIndex = 23
    Me.ToolStrip2.Text = "ToolStrip1"
    '
    'SaveButton
    '
    Me.SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.SaveButton.Image = CType(resources.GetObject("SaveButton.Image"), System.Drawing.Image)
    Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.SaveButton.Name = "SaveButton"
    Me.SaveButton.Size = New System.Drawing.Size(36, 22)
    Me.SaveButton.Text = "Save"
    '
    'SaveSeparator
    '
    Me.SaveSeparator.Name = "SaveSeparator"
    Me.SaveSeparator.Size = New System.Drawing.Size(6, 25)
    '
    'CloseButton
    '
    Me.CloseButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.CloseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CloseButton.Image = CType(resources.GetObject("CloseButton.Image"), System.Drawing.Image)
    Me.CloseButton.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.CloseButton.Name = "CloseButton"
    Me.CloseButton.Size = New System.Drawing.Size(42, 22)
    Me.CloseButton.Text = "Close"
    '
    'RemoveButton
    '
    Me.RemoveButton.BackColor = System.Drawing.SystemColors.Control
    Me.RemoveButton.Location = New System.Drawing.Point(127, 336)
    Me.RemoveButton.Name = "RemoveButton"
    Me.RemoveButton.Size = New System.Drawing.Size(55, 22)
    Me.RemoveButton.TabIndex = 27
    Me.RemoveButton.TabStop = False
    Me.RemoveButton.Text = "Remove"
    Me.RemoveButton.UseVisualStyleBackColor = False
    '
    'AddButton
    '
    Me.AddButton.BackColor = System.Drawing.SystemColors.Control
    Me.AddButton.Location = New System.Drawing.Point(5, 336)
    Me.AddButton.Name = "AddButton"
    Me.AddButton.Size = New System.Drawing.Size(55, 22)
    Me.AddButton.TabIndex = 26
    Me.AddButton.TabStop = False
    Me.AddButton.Text = "Add"
    Me.AddButton.UseVisualStyleBackColor = False
    '
    'MoveUpButton
    '
    Me.MoveUpButton.BackColor = System.Drawing.SystemColors.Control
    Me.MoveUpButton.Location = New System.Drawing.Point(267, 336)
    Me.MoveUpButton.Name = "MoveUpButton"
    Me.MoveUpButton.Size = New System.Drawing.Size(55, 22)
    Me.MoveUpButton.TabIndex = 25
    Me.MoveUpButton.TabStop = False
    Me.MoveUpButton.Text = "Up"
    Me.MoveUpButton.UseVisualStyleBackColor = False
    '
    'MoveDownButton
    '
    Me.MoveDownButton.BackColor = System.Drawing.SystemColors.Control
    Me.MoveDownButton.Location = New System.Drawing.Point(328, 336)
    Me.MoveDownButton.Name = "MoveDownButton"
    Me.MoveDownButton.Size = New System.Drawing.Size(55, 22)
    Me.MoveDownButton.TabIndex = 24
    Me.MoveDownButton.TabStop = False
    Me.MoveDownButton.Text = "Down"
    Me.MoveDownButton.UseVisualStyleBackColor = False
    '
    'RenameButton
    '
    Me.RenameButton.BackColor = System.Drawing.SystemColors.Control
    Me.RenameButton.Location = New System.Drawing.Point(66, 336)
    Me.RenameButton.Name = "RenameButton"
    Me.RenameButton.Size = New System.Drawing.Size(55, 22)
    Me.RenameButton.TabIndex = 28
    Me.RenameButton.TabStop = False
    Me.RenameButton.Text = "Rename"
    Me.RenameButton.UseVisualStyleBackColor = False
    '
    'SortButton
    '
    Me.SortButton.BackColor = System.Drawing.SystemColors.Control
    Me.SortButton.Location = New System.Drawing.Point(389, 336)
    Me.SortButton.Name = "SortButton"
    Me.SortButton.Size = New System.Drawing.Size(55, 22)
    Me.SortButton.TabIndex = 29
    Me.SortButton.TabStop = False
    Me.SortButton.Text = "Sort"
    Me.SortButton.UseVisualStyleBackColor = False
    '
    'NamesList
    '
    Me.NamesList.CausesValidation = False
    Me.NamesList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.NamesList.IntegralHeight = False
    Me.NamesList.Location = New System.Drawing.Point(5, 27)
    Me.NamesList.Name = "NamesList"
    Me.NamesList.Size = New System.Drawing.Size(440, 303)
    Me.NamesList.TabIndex = 0
    Me.NamesList.TabStop = False
    '
    'EditScheduleButton
    '
    Me.EditScheduleButton.BackColor = System.Drawing.SystemColors.Control
    Me.EditScheduleButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.EditScheduleButton.Location = New System.Drawing.Point(188, 336)
    Me.EditScheduleButton.Name = "EditScheduleButton"
    Me.EditScheduleButton.Size = New System.Drawing.Size(61, 22)
    Me.EditScheduleButton.TabIndex = 54
    Me.EditScheduleButton.TabStop = False
    Me.EditScheduleButton.Text = "Schedule"
    Me.EditScheduleButton.UseVisualStyleBackColor = False
    '
    'FormEditNames
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.CausesValidation = False
    Me.Text = "FormEditNames"
    Me.ClientSize = New System.Drawing.Size(451, 365)
    Me.ControlBox = False
    Me.Controls.Add(Me.EditScheduleButton)
    Me.Controls.Add(Me.SortButton)
    Me.Controls.Add(Me.RenameButton)
    Me.Controls.Add(Me.RemoveButton)
    Me.Controls.Add(Me.AddButton)
    Me.Controls.Add(Me.MoveUpButton)
    Me.Controls.Add(Me.MoveDownButton)
    Me.Controls.Add(Me.ToolStrip2)
    Me.Controls.Add(Me.NamesList)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormEditNames"
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.ToolStrip2.ResumeLayout(False)
    Me.ToolStrip2.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents NamesList As OrderedListBox
  Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
  Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents CloseButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents SaveSeparator As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents RemoveButton As System.Windows.Forms.Button
  Friend WithEvents AddButton As System.Windows.Forms.Button
  Friend WithEvents MoveUpButton As System.Windows.Forms.Button
  Friend WithEvents MoveDownButton As System.Windows.Forms.Button
  Friend WithEvents RenameButton As System.Windows.Forms.Button
  Friend WithEvents SortButton As System.Windows.Forms.Button
  Friend WithEvents EditScheduleButton As System.Windows.Forms.Button
End Class
