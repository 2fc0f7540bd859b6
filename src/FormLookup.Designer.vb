<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLookup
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLookup))
        Me.LookupList = New System.Windows.Forms.ListBox()
        Me.LookupPopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CreatedDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemovedDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.Reason = New System.Windows.Forms.ToolStripMenuItem()
        Me.Editor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowRecordFields = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectButton = New System.Windows.Forms.Button()
        Me.FindButton = New System.Windows.Forms.Button()
        Me.FindNextButton = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SearchBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RestoreButton = New System.Windows.Forms.Button()
        Me.LookupPopupMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'LookupList
        '
        Me.LookupList.ContextMenuStrip = Me.LookupPopupMenu
        Me.LookupList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LookupList.FormattingEnabled = True
        Me.LookupList.IntegralHeight = False
        Me.LookupList.Location = New System.Drawing.Point(7, 41)
        Me.LookupList.Name = "LookupList"
        Me.LookupList.Size = New System.Drawing.Size(298, 303)
        Me.LookupList.TabIndex = 4
        '
        'LookupPopupMenu
        '
        Me.LookupPopupMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreatedDate, Me.RemovedDate, Me.Reason, Me.Editor, Me.ShowRecordFields})
        Me.LookupPopupMenu.Name = "TransactionsPopupMenu"
        Me.LookupPopupMenu.ShowImageMargin = False
        Me.LookupPopupMenu.ShowItemToolTips = False
        Me.LookupPopupMenu.Size = New System.Drawing.Size(149, 114)
        '
        'CreatedDate
        '
        Me.CreatedDate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CreatedDate.Name = "CreatedDate"
        Me.CreatedDate.Size = New System.Drawing.Size(148, 22)
        Me.CreatedDate.Text = "Created"
        '
        'RemovedDate
        '
        Me.RemovedDate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RemovedDate.Name = "RemovedDate"
        Me.RemovedDate.Size = New System.Drawing.Size(148, 22)
        Me.RemovedDate.Text = "Removed"
        '
        'Reason
        '
        Me.Reason.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Reason.Name = "Reason"
        Me.Reason.Size = New System.Drawing.Size(148, 22)
        Me.Reason.Text = "Reason"
        '
        'Editor
        '
        Me.Editor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Editor.Name = "Editor"
        Me.Editor.Size = New System.Drawing.Size(148, 22)
        Me.Editor.Text = "Editor"
        '
        'ShowRecordFields
        '
        Me.ShowRecordFields.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ShowRecordFields.Name = "ShowRecordFields"
        Me.ShowRecordFields.Size = New System.Drawing.Size(148, 22)
        Me.ShowRecordFields.Text = "Show record fields"
        '
        'SelectButton
        '
        Me.SelectButton.BackColor = System.Drawing.SystemColors.Control
        Me.SelectButton.Location = New System.Drawing.Point(30, 350)
        Me.SelectButton.Name = "SelectButton"
        Me.SelectButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectButton.TabIndex = 5
        Me.SelectButton.Text = "Select"
        Me.SelectButton.UseVisualStyleBackColor = False
        '
        'FindButton
        '
        Me.FindButton.BackColor = System.Drawing.SystemColors.Control
        Me.FindButton.Location = New System.Drawing.Point(179, 9)
        Me.FindButton.Name = "FindButton"
        Me.FindButton.Size = New System.Drawing.Size(60, 23)
        Me.FindButton.TabIndex = 2
        Me.FindButton.Text = "Find"
        Me.FindButton.UseVisualStyleBackColor = False
        '
        'FindNextButton
        '
        Me.FindNextButton.BackColor = System.Drawing.SystemColors.Control
        Me.FindNextButton.Location = New System.Drawing.Point(245, 9)
        Me.FindNextButton.Name = "FindNextButton"
        Me.FindNextButton.Size = New System.Drawing.Size(60, 23)
        Me.FindNextButton.TabIndex = 3
        Me.FindNextButton.Text = "Find Next"
        Me.FindNextButton.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(204, 350)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Close"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'SearchBox
        '
        Me.SearchBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SearchBox.Location = New System.Drawing.Point(48, 11)
        Me.SearchBox.Name = "SearchBox"
        Me.SearchBox.Size = New System.Drawing.Size(125, 20)
        Me.SearchBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(4, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Search"
        '
        'RestoreButton
        '
        Me.RestoreButton.BackColor = System.Drawing.SystemColors.Control
        Me.RestoreButton.Location = New System.Drawing.Point(117, 350)
        Me.RestoreButton.Name = "RestoreButton"
        Me.RestoreButton.Size = New System.Drawing.Size(75, 23)
        Me.RestoreButton.TabIndex = 7
        Me.RestoreButton.Text = "Restore"
        Me.RestoreButton.UseVisualStyleBackColor = False
        '
        'FormLookup
        '
        Me.AcceptButton = Me.SelectButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.Cancel_Button
        Me.Text = "FormLookup"
        Me.ClientSize = New System.Drawing.Size(314, 378)
        Me.ControlBox = False
        Me.Controls.Add(Me.RestoreButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SearchBox)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.FindNextButton)
        Me.Controls.Add(Me.FindButton)
        Me.Controls.Add(Me.SelectButton)
        Me.Controls.Add(Me.LookupList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormLookup"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.LookupPopupMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LookupList As ListBox
    Friend WithEvents SelectButton As Button
    Friend WithEvents FindButton As Button
    Friend WithEvents FindNextButton As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents SearchBox As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LookupPopupMenu As ContextMenuStrip
    Friend WithEvents CreatedDate As ToolStripMenuItem
    Friend WithEvents RemovedDate As ToolStripMenuItem
    Friend WithEvents Reason As ToolStripMenuItem
    Friend WithEvents Editor As ToolStripMenuItem
    Friend WithEvents ShowRecordFields As ToolStripMenuItem
    Friend WithEvents RestoreButton As Button
End Class
