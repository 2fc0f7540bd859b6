<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formRecordFields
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
        Me.RecordFields = New System.Windows.Forms.ListView()
        Me.FieldName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FieldValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'RecordFields
        '
        Me.RecordFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FieldName, Me.FieldValue})
        Me.RecordFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RecordFields.FullRowSelect = True
        Me.RecordFields.GridLines = True
        Me.RecordFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.RecordFields.Location = New System.Drawing.Point(0, 0)
        Me.RecordFields.Name = "RecordFields"
        Me.RecordFields.Size = New System.Drawing.Size(484, 461)
        Me.RecordFields.TabIndex = 0
        Me.RecordFields.UseCompatibleStateImageBehavior = False
        Me.RecordFields.View = System.Windows.Forms.View.Details
        '
        'FieldName
        '
        Me.FieldName.Text = "Field"
        Me.FieldName.Width = 160
        '
        'FieldValue
        '
        Me.FieldValue.Text = "Value"
        Me.FieldValue.Width = 300
        '
        'formRecordFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(484, 461)
        Me.Controls.Add(Me.RecordFields)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formRecordFields"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Record Fields"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RecordFields As System.Windows.Forms.ListView
    Friend WithEvents FieldName As System.Windows.Forms.ColumnHeader
    Friend WithEvents FieldValue As System.Windows.Forms.ColumnHeader
End Class
