<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formSimpleSelectList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formSimpleSelectList))
        Me.CategoriesList = New System.Windows.Forms.ComboBox()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SelectList = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'CategoriesList
        '
        Me.CategoriesList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CategoriesList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CategoriesList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CategoriesList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CategoriesList.FormattingEnabled = True
        Me.CategoriesList.Location = New System.Drawing.Point(3, 28)
        Me.CategoriesList.Name = "CategoriesList"
        Me.CategoriesList.Size = New System.Drawing.Size(345, 21)
        Me.CategoriesList.TabIndex = 9
        Me.CategoriesList.Tag = ""
        '
        'ButtonOK
        '
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Location = New System.Drawing.Point(27, 257)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(60, 23)
        Me.ButtonOK.TabIndex = 19
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(105, 257)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(60, 23)
        Me.ButtonCancel.TabIndex = 21
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'SelectList
        '
        Me.SelectList.FormattingEnabled = True
        Me.SelectList.Location = New System.Drawing.Point(2, 1)
        Me.SelectList.Name = "SelectList"
        Me.SelectList.Size = New System.Drawing.Size(188, 251)
        Me.SelectList.TabIndex = 22
        Me.SelectList.TabStop = False
        '
        'formSimpleSelectList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "SimpleChecklist"
        Me.ClientSize = New System.Drawing.Size(194, 286)
        Me.ControlBox = False
        Me.Controls.Add(Me.SelectList)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formSimpleSelectList"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CategoriesList As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents SelectList As System.Windows.Forms.ListBox
End Class
