<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormChecklist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormChecklist))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.CloseSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseButton = New System.Windows.Forms.ToolStripButton()
        Me.HistoryButton = New System.Windows.Forms.ToolStripButton()
        Me.SelectCategoryList = New System.Windows.Forms.ComboBox()
        Me.CategoriesList = New System.Windows.Forms.ComboBox()
        Me.CheckList1Label = New System.Windows.Forms.Label()
        Me.CheckList2Label = New System.Windows.Forms.Label()
        Me.CheckList2 = New CalsaTor.MyCheckedListBox()
        Me.CheckList1 = New CalsaTor.MyCheckedListBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveButton, Me.CloseSeparator, Me.CloseButton, Me.HistoryButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(352, 25)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SaveButton
        '
        Me.SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SaveButton.Image = CType(resources.GetObject("SaveButton.Image"), System.Drawing.Image)
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(35, 22)
        Me.SaveButton.Text = "Save"
        '
        'CloseSeparator
        '
        Me.CloseSeparator.Name = "CloseSeparator"
        Me.CloseSeparator.Size = New System.Drawing.Size(6, 25)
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
        'HistoryButton
        '
        Me.HistoryButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.HistoryButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HistoryButton.Image = CType(resources.GetObject("HistoryButton.Image"), System.Drawing.Image)
        Me.HistoryButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HistoryButton.Name = "HistoryButton"
        Me.HistoryButton.Size = New System.Drawing.Size(45, 22)
        Me.HistoryButton.Text = "History"
        '
        'SelectCategoryList
        '
        Me.SelectCategoryList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SelectCategoryList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SelectCategoryList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectCategoryList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SelectCategoryList.FormattingEnabled = True
        Me.SelectCategoryList.Location = New System.Drawing.Point(3, 28)
        Me.SelectCategoryList.Name = "SelectCategoryList"
        Me.SelectCategoryList.Size = New System.Drawing.Size(345, 21)
        Me.SelectCategoryList.TabIndex = 9
        Me.SelectCategoryList.Tag = ""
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
        'CheckList1Label
        '
        Me.CheckList1Label.Location = New System.Drawing.Point(1, 54)
        Me.CheckList1Label.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckList1Label.Name = "CheckList1Label"
        Me.CheckList1Label.Size = New System.Drawing.Size(60, 13)
        Me.CheckList1Label.TabIndex = 14
        Me.CheckList1Label.Text = "Label1"
        Me.CheckList1Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckList2Label
        '
        Me.CheckList2Label.Location = New System.Drawing.Point(272, 54)
        Me.CheckList2Label.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckList2Label.Name = "CheckList2Label"
        Me.CheckList2Label.Size = New System.Drawing.Size(60, 13)
        Me.CheckList2Label.TabIndex = 15
        Me.CheckList2Label.Text = "Label2"
        Me.CheckList2Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckList2
        '
        Me.CheckList2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CheckList2.CheckOnClick = True
        Me.CheckList2.FormattingEnabled = True
        Me.CheckList2.Location = New System.Drawing.Point(315, 70)
        Me.CheckList2.Name = "CheckList2"
        Me.CheckList2.ShowScrollbar = False
        Me.CheckList2.Size = New System.Drawing.Size(33, 285)
        Me.CheckList2.TabIndex = 13
        Me.CheckList2.TabStop = False
        '
        'CheckList1
        '
        Me.CheckList1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CheckList1.CheckOnClick = True
        Me.CheckList1.FormattingEnabled = True
        Me.CheckList1.Location = New System.Drawing.Point(3, 70)
        Me.CheckList1.Name = "CheckList1"
        Me.CheckList1.ShowScrollbar = False
        Me.CheckList1.Size = New System.Drawing.Size(306, 285)
        Me.CheckList1.TabIndex = 12
        Me.CheckList1.TabStop = False
        '
        'FormChecklist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "Checklist"
        Me.ClientSize = New System.Drawing.Size(352, 376)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckList2Label)
        Me.Controls.Add(Me.CheckList1Label)
        Me.Controls.Add(Me.CheckList2)
        Me.Controls.Add(Me.CheckList1)
        Me.Controls.Add(Me.SelectCategoryList)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormChecklist"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CloseSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SelectCategoryList As System.Windows.Forms.ComboBox
    Friend WithEvents CategoriesList As System.Windows.Forms.ComboBox
    Friend WithEvents HistoryButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckList1 As MyCheckedListBox
    Friend WithEvents CheckList2 As MyCheckedListBox
    Friend WithEvents CheckList1Label As System.Windows.Forms.Label
    Friend WithEvents CheckList2Label As System.Windows.Forms.Label
End Class
