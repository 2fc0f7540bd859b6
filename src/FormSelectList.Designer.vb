<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelectList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSelectList))
        Me.SelectPanel = New System.Windows.Forms.Panel()
        Me.UsePageBreaks = New System.Windows.Forms.CheckBox()
        Me.SelectNoneLabel = New System.Windows.Forms.Label()
        Me.SelectAllLabel = New System.Windows.Forms.Label()
        Me.SelectList = New System.Windows.Forms.CheckedListBox()
        Me.SelectListLabel = New System.Windows.Forms.Label()
        Me.ButtonsPanel = New System.Windows.Forms.Panel()
        Me.RowShading = New System.Windows.Forms.CheckBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonCSV = New System.Windows.Forms.Button()
        Me.ButtonPDF_OK = New System.Windows.Forms.Button()
        Me.SelectCategoryList = New System.Windows.Forms.ComboBox()
        Me.SelectList2 = New System.Windows.Forms.CheckedListBox()
        Me.SelectList2Label = New System.Windows.Forms.Label()
        Me.SelectPanel.SuspendLayout()
        Me.ButtonsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectPanel
        '
        Me.SelectPanel.BackColor = System.Drawing.Color.Transparent
        Me.SelectPanel.Controls.Add(Me.SelectList2Label)
        Me.SelectPanel.Controls.Add(Me.SelectList2)
        Me.SelectPanel.Controls.Add(Me.UsePageBreaks)
        Me.SelectPanel.Controls.Add(Me.SelectNoneLabel)
        Me.SelectPanel.Controls.Add(Me.SelectAllLabel)
        Me.SelectPanel.Controls.Add(Me.SelectList)
        Me.SelectPanel.Controls.Add(Me.SelectListLabel)
        Me.SelectPanel.Location = New System.Drawing.Point(0, 22)
        Me.SelectPanel.Name = "SelectPanel"
        Me.SelectPanel.Size = New System.Drawing.Size(299, 272)
        Me.SelectPanel.TabIndex = 19
        '
        'UsePageBreaks
        '
        Me.UsePageBreaks.AutoSize = True
        Me.UsePageBreaks.BackColor = System.Drawing.Color.Transparent
        Me.UsePageBreaks.Location = New System.Drawing.Point(16, 252)
        Me.UsePageBreaks.Name = "UsePageBreaks"
        Me.UsePageBreaks.Size = New System.Drawing.Size(175, 17)
        Me.UsePageBreaks.TabIndex = 24
        Me.UsePageBreaks.Text = "Separate by page breaks (PDF)"
        Me.UsePageBreaks.UseVisualStyleBackColor = False
        '
        'SelectNoneLabel
        '
        Me.SelectNoneLabel.AutoSize = True
        Me.SelectNoneLabel.BackColor = System.Drawing.SystemColors.Control
        Me.SelectNoneLabel.Location = New System.Drawing.Point(253, 5)
        Me.SelectNoneLabel.Name = "SelectNoneLabel"
        Me.SelectNoneLabel.Size = New System.Drawing.Size(33, 13)
        Me.SelectNoneLabel.TabIndex = 22
        Me.SelectNoneLabel.Text = "None"
        '
        'SelectAllLabel
        '
        Me.SelectAllLabel.AutoSize = True
        Me.SelectAllLabel.BackColor = System.Drawing.SystemColors.Control
        Me.SelectAllLabel.Location = New System.Drawing.Point(230, 5)
        Me.SelectAllLabel.Name = "SelectAllLabel"
        Me.SelectAllLabel.Size = New System.Drawing.Size(26, 13)
        Me.SelectAllLabel.TabIndex = 21
        Me.SelectAllLabel.Text = "All  |"
        '
        'SelectList
        '
        Me.SelectList.CheckOnClick = True
        Me.SelectList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SelectList.FormattingEnabled = True
        Me.SelectList.Location = New System.Drawing.Point(16, 21)
        Me.SelectList.Name = "SelectList"
        Me.SelectList.Size = New System.Drawing.Size(270, 109)
        Me.SelectList.TabIndex = 20
        Me.SelectList.TabStop = False
        '
        'SelectListLabel
        '
        Me.SelectListLabel.AutoSize = True
        Me.SelectListLabel.BackColor = System.Drawing.Color.Transparent
        Me.SelectListLabel.Location = New System.Drawing.Point(13, 5)
        Me.SelectListLabel.Name = "SelectListLabel"
        Me.SelectListLabel.Size = New System.Drawing.Size(75, 13)
        Me.SelectListLabel.TabIndex = 19
        Me.SelectListLabel.Text = "select list label"
        '
        'ButtonsPanel
        '
        Me.ButtonsPanel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonsPanel.Controls.Add(Me.RowShading)
        Me.ButtonsPanel.Controls.Add(Me.ButtonCancel)
        Me.ButtonsPanel.Controls.Add(Me.ButtonCSV)
        Me.ButtonsPanel.Controls.Add(Me.ButtonPDF_OK)
        Me.ButtonsPanel.Location = New System.Drawing.Point(0, 292)
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.ButtonsPanel.Size = New System.Drawing.Size(299, 72)
        Me.ButtonsPanel.TabIndex = 20
        '
        'RowShading
        '
        Me.RowShading.AutoSize = True
        Me.RowShading.BackColor = System.Drawing.Color.Transparent
        Me.RowShading.Location = New System.Drawing.Point(16, 2)
        Me.RowShading.Name = "RowShading"
        Me.RowShading.Size = New System.Drawing.Size(166, 17)
        Me.RowShading.TabIndex = 24
        Me.RowShading.Text = "Alternating row shading (PDF)"
        Me.RowShading.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(185, 37)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(60, 23)
        Me.ButtonCancel.TabIndex = 20
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'ButtonCSV
        '
        Me.ButtonCSV.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCSV.Location = New System.Drawing.Point(119, 37)
        Me.ButtonCSV.Name = "ButtonCSV"
        Me.ButtonCSV.Size = New System.Drawing.Size(60, 23)
        Me.ButtonCSV.TabIndex = 19
        Me.ButtonCSV.Text = "CSV"
        Me.ButtonCSV.UseVisualStyleBackColor = False
        '
        'ButtonPDF_OK
        '
        Me.ButtonPDF_OK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonPDF_OK.Location = New System.Drawing.Point(53, 37)
        Me.ButtonPDF_OK.Name = "ButtonPDF_OK"
        Me.ButtonPDF_OK.Size = New System.Drawing.Size(60, 23)
        Me.ButtonPDF_OK.TabIndex = 18
        Me.ButtonPDF_OK.Text = "PDF"
        Me.ButtonPDF_OK.UseVisualStyleBackColor = False
        '
        'SelectCategoryList
        '
        Me.SelectCategoryList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SelectCategoryList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SelectCategoryList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectCategoryList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SelectCategoryList.FormattingEnabled = True
        Me.SelectCategoryList.Location = New System.Drawing.Point(16, 2)
        Me.SelectCategoryList.Name = "SelectCategoryList"
        Me.SelectCategoryList.Size = New System.Drawing.Size(270, 21)
        Me.SelectCategoryList.TabIndex = 21
        Me.SelectCategoryList.Tag = ""
        '
        'SelectList2
        '
        Me.SelectList2.CheckOnClick = True
        Me.SelectList2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SelectList2.FormattingEnabled = True
        Me.SelectList2.Location = New System.Drawing.Point(16, 152)
        Me.SelectList2.Name = "SelectList2"
        Me.SelectList2.Size = New System.Drawing.Size(270, 94)
        Me.SelectList2.TabIndex = 25
        Me.SelectList2.TabStop = False
        '
        'SelectList2Label
        '
        Me.SelectList2Label.AutoSize = True
        Me.SelectList2Label.BackColor = System.Drawing.Color.Transparent
        Me.SelectList2Label.Location = New System.Drawing.Point(13, 136)
        Me.SelectList2Label.Name = "SelectList2Label"
        Me.SelectList2Label.Size = New System.Drawing.Size(75, 13)
        Me.SelectList2Label.TabIndex = 26
        Me.SelectList2Label.Text = "select list label"
        '
        'FormSelectList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "SelectList"
        Me.ClientSize = New System.Drawing.Size(300, 363)
        Me.ControlBox = False
        Me.Controls.Add(Me.SelectCategoryList)
        Me.Controls.Add(Me.ButtonsPanel)
        Me.Controls.Add(Me.SelectPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSelectList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.SelectPanel.ResumeLayout(False)
        Me.SelectPanel.PerformLayout()
        Me.ButtonsPanel.ResumeLayout(False)
        Me.ButtonsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SelectPanel As System.Windows.Forms.Panel
    Friend WithEvents SelectNoneLabel As System.Windows.Forms.Label
    Friend WithEvents SelectAllLabel As System.Windows.Forms.Label
    Friend WithEvents SelectList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SelectListLabel As System.Windows.Forms.Label
    Friend WithEvents ButtonsPanel As System.Windows.Forms.Panel
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonCSV As System.Windows.Forms.Button
    Friend WithEvents ButtonPDF_OK As System.Windows.Forms.Button
    Friend WithEvents SelectCategoryList As System.Windows.Forms.ComboBox
    Friend WithEvents RowShading As System.Windows.Forms.CheckBox
    Friend WithEvents UsePageBreaks As System.Windows.Forms.CheckBox
    Friend WithEvents SelectList2Label As System.Windows.Forms.Label
    Friend WithEvents SelectList2 As System.Windows.Forms.CheckedListBox
End Class
