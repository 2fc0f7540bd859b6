<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowFinance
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
        Me.WinTabPages = New System.Windows.Forms.TabControl()
        Me.ReportsPage = New System.Windows.Forms.TabPage()
        Me.ReportsList3 = New System.Windows.Forms.ToolStrip()
        Me.ReportsList2 = New System.Windows.Forms.ToolStrip()
        Me.ReportsList1 = New System.Windows.Forms.ToolStrip()
        Me.AdminPage = New System.Windows.Forms.TabPage()
        Me.AdminList = New System.Windows.Forms.ToolStrip()
        Me.WinTabPages.SuspendLayout()
        Me.ReportsPage.SuspendLayout()
        Me.AdminPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'WinTabPages
        '
        Me.WinTabPages.Controls.Add(Me.ReportsPage)
        Me.WinTabPages.Controls.Add(Me.AdminPage)
        Me.WinTabPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WinTabPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WinTabPages.Location = New System.Drawing.Point(0, 0)
        Me.WinTabPages.Name = "WinTabPages"
        Me.WinTabPages.SelectedIndex = 0
        Me.WinTabPages.Size = New System.Drawing.Size(706, 493)
        Me.WinTabPages.TabIndex = 14
        Me.WinTabPages.TabStop = False
        '
        'ReportsPage
        '
        Me.ReportsPage.BackColor = System.Drawing.Color.White
        Me.ReportsPage.Controls.Add(Me.ReportsList3)
        Me.ReportsPage.Controls.Add(Me.ReportsList2)
        Me.ReportsPage.Controls.Add(Me.ReportsList1)
        Me.ReportsPage.Location = New System.Drawing.Point(4, 22)
        Me.ReportsPage.Name = "ReportsPage"
        Me.ReportsPage.Size = New System.Drawing.Size(698, 467)
        Me.ReportsPage.TabIndex = 5
        Me.ReportsPage.Text = "Reports"
        '
        'ReportsList3
        '
        Me.ReportsList3.AllowMerge = False
        Me.ReportsList3.BackColor = System.Drawing.Color.White
        Me.ReportsList3.CanOverflow = False
        Me.ReportsList3.Dock = System.Windows.Forms.DockStyle.None
        Me.ReportsList3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.ReportsList3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ReportsList3.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ReportsList3.Location = New System.Drawing.Point(100, 0)
        Me.ReportsList3.Name = "ReportsList3"
        Me.ReportsList3.ShowItemToolTips = False
        Me.ReportsList3.Size = New System.Drawing.Size(1, 0)
        Me.ReportsList3.TabIndex = 2
        Me.ReportsList3.Text = "ToolStrip5"
        '
        'ReportsList2
        '
        Me.ReportsList2.AllowMerge = False
        Me.ReportsList2.BackColor = System.Drawing.Color.White
        Me.ReportsList2.CanOverflow = False
        Me.ReportsList2.Dock = System.Windows.Forms.DockStyle.None
        Me.ReportsList2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.ReportsList2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ReportsList2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ReportsList2.Location = New System.Drawing.Point(50, 0)
        Me.ReportsList2.Name = "ReportsList2"
        Me.ReportsList2.ShowItemToolTips = False
        Me.ReportsList2.Size = New System.Drawing.Size(1, 0)
        Me.ReportsList2.TabIndex = 1
        Me.ReportsList2.Text = "ToolStrip4"
        '
        'ReportsList1
        '
        Me.ReportsList1.AllowMerge = False
        Me.ReportsList1.BackColor = System.Drawing.Color.White
        Me.ReportsList1.CanOverflow = False
        Me.ReportsList1.Dock = System.Windows.Forms.DockStyle.None
        Me.ReportsList1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.ReportsList1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ReportsList1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ReportsList1.Location = New System.Drawing.Point(0, 0)
        Me.ReportsList1.Name = "ReportsList1"
        Me.ReportsList1.ShowItemToolTips = False
        Me.ReportsList1.Size = New System.Drawing.Size(1, 0)
        Me.ReportsList1.TabIndex = 0
        Me.ReportsList1.Text = "ToolStrip3"
        '
        'AdminPage
        '
        Me.AdminPage.BackColor = System.Drawing.Color.White
        Me.AdminPage.Controls.Add(Me.AdminList)
        Me.AdminPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdminPage.Location = New System.Drawing.Point(4, 22)
        Me.AdminPage.Name = "AdminPage"
        Me.AdminPage.Padding = New System.Windows.Forms.Padding(3)
        Me.AdminPage.Size = New System.Drawing.Size(698, 467)
        Me.AdminPage.TabIndex = 3
        Me.AdminPage.Text = "Administration"
        '
        'AdminList
        '
        Me.AdminList.AllowMerge = False
        Me.AdminList.BackColor = System.Drawing.Color.White
        Me.AdminList.CanOverflow = False
        Me.AdminList.Dock = System.Windows.Forms.DockStyle.None
        Me.AdminList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.AdminList.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.AdminList.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.AdminList.Location = New System.Drawing.Point(0, 0)
        Me.AdminList.Name = "AdminList"
        Me.AdminList.ShowItemToolTips = False
        Me.AdminList.Size = New System.Drawing.Size(1, 0)
        Me.AdminList.TabIndex = 1
        Me.AdminList.Text = "ToolStrip6"
        '
        'WindowFinance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 493)
        Me.ControlBox = False
        Me.Controls.Add(Me.WinTabPages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WindowFinance"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Finance"
        Me.WinTabPages.ResumeLayout(False)
        Me.ReportsPage.ResumeLayout(False)
        Me.ReportsPage.PerformLayout()
        Me.AdminPage.ResumeLayout(False)
        Me.AdminPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WinTabPages As System.Windows.Forms.TabControl
    Friend WithEvents ReportsPage As System.Windows.Forms.TabPage
    Friend WithEvents ReportsList3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ReportsList2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ReportsList1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AdminPage As System.Windows.Forms.TabPage
    Friend WithEvents AdminList As System.Windows.Forms.ToolStrip
End Class
