<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOptions))
        Me.CreateLabels = New System.Windows.Forms.CheckBox()
        Me.SendEmail = New System.Windows.Forms.CheckBox()
        Me.DatesPanel = New System.Windows.Forms.Panel()
        Me.LastDateField = New System.Windows.Forms.TextBox()
        Me.FirstDateField = New System.Windows.Forms.TextBox()
        Me.ToLabel = New System.Windows.Forms.Label()
        Me.FromLabel = New System.Windows.Forms.Label()
        Me.DatesLabel = New System.Windows.Forms.Label()
        Me.Dates = New System.Windows.Forms.ComboBox()
        Me.TransactionOptions = New System.Windows.Forms.Panel()
        Me.NoAutoPay = New System.Windows.Forms.CheckBox()
        Me.IncludeInactiveHouseholds = New System.Windows.Forms.CheckBox()
        Me.FundsList = New System.Windows.Forms.CheckedListBox()
        Me.SelectedFunds = New System.Windows.Forms.CheckBox()
        Me.NoZeroBal = New System.Windows.Forms.CheckBox()
        Me.PledgeOnly = New System.Windows.Forms.CheckBox()
        Me.TaxDedOnly = New System.Windows.Forms.CheckBox()
        Me.ActiveOnly = New System.Windows.Forms.CheckBox()
        Me.MembersOnly = New System.Windows.Forms.CheckBox()
        Me.ButtonPDF_OK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonCSV = New System.Windows.Forms.Button()
        Me.ButtonsPanel = New System.Windows.Forms.Panel()
        Me.OptionsPanel = New System.Windows.Forms.Panel()
        Me.IncludeBCC = New System.Windows.Forms.CheckBox()
        Me.DatesPanel.SuspendLayout()
        Me.TransactionOptions.SuspendLayout()
        Me.ButtonsPanel.SuspendLayout()
        Me.OptionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CreateLabels
        '
        Me.CreateLabels.AutoSize = True
        Me.CreateLabels.BackColor = System.Drawing.Color.Transparent
        Me.CreateLabels.Location = New System.Drawing.Point(9, 3)
        Me.CreateLabels.Name = "CreateLabels"
        Me.CreateLabels.Size = New System.Drawing.Size(122, 17)
        Me.CreateLabels.TabIndex = 0
        Me.CreateLabels.TabStop = False
        Me.CreateLabels.Text = "Create mailing labels"
        Me.CreateLabels.UseVisualStyleBackColor = False
        '
        'SendEmail
        '
        Me.SendEmail.AutoSize = True
        Me.SendEmail.BackColor = System.Drawing.Color.Transparent
        Me.SendEmail.Location = New System.Drawing.Point(140, 3)
        Me.SendEmail.Name = "SendEmail"
        Me.SendEmail.Size = New System.Drawing.Size(95, 17)
        Me.SendEmail.TabIndex = 1
        Me.SendEmail.TabStop = False
        Me.SendEmail.Text = "Send via email"
        Me.SendEmail.UseVisualStyleBackColor = False
        '
        'DatesPanel
        '
        Me.DatesPanel.BackColor = System.Drawing.Color.Transparent
        Me.DatesPanel.Controls.Add(Me.LastDateField)
        Me.DatesPanel.Controls.Add(Me.FirstDateField)
        Me.DatesPanel.Controls.Add(Me.ToLabel)
        Me.DatesPanel.Controls.Add(Me.FromLabel)
        Me.DatesPanel.Controls.Add(Me.DatesLabel)
        Me.DatesPanel.Controls.Add(Me.Dates)
        Me.DatesPanel.Location = New System.Drawing.Point(3, 26)
        Me.DatesPanel.Name = "DatesPanel"
        Me.DatesPanel.Size = New System.Drawing.Size(279, 70)
        Me.DatesPanel.TabIndex = 2
        '
        'LastDateField
        '
        Me.LastDateField.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LastDateField.Location = New System.Drawing.Point(172, 42)
        Me.LastDateField.Name = "LastDateField"
        Me.LastDateField.Size = New System.Drawing.Size(100, 20)
        Me.LastDateField.TabIndex = 2
        Me.LastDateField.Tag = "Ending Date"
        '
        'FirstDateField
        '
        Me.FirstDateField.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FirstDateField.Location = New System.Drawing.Point(44, 42)
        Me.FirstDateField.Name = "FirstDateField"
        Me.FirstDateField.Size = New System.Drawing.Size(100, 20)
        Me.FirstDateField.TabIndex = 1
        Me.FirstDateField.Tag = "Starting Date"
        '
        'ToLabel
        '
        Me.ToLabel.AutoSize = True
        Me.ToLabel.BackColor = System.Drawing.Color.Transparent
        Me.ToLabel.Location = New System.Drawing.Point(150, 45)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.Size = New System.Drawing.Size(16, 13)
        Me.ToLabel.TabIndex = 3
        Me.ToLabel.Text = "to"
        '
        'FromLabel
        '
        Me.FromLabel.AutoSize = True
        Me.FromLabel.BackColor = System.Drawing.Color.Transparent
        Me.FromLabel.Location = New System.Drawing.Point(3, 45)
        Me.FromLabel.Name = "FromLabel"
        Me.FromLabel.Size = New System.Drawing.Size(30, 13)
        Me.FromLabel.TabIndex = 2
        Me.FromLabel.Text = "From"
        '
        'DatesLabel
        '
        Me.DatesLabel.AutoSize = True
        Me.DatesLabel.BackColor = System.Drawing.Color.Transparent
        Me.DatesLabel.Location = New System.Drawing.Point(3, 11)
        Me.DatesLabel.Name = "DatesLabel"
        Me.DatesLabel.Size = New System.Drawing.Size(35, 13)
        Me.DatesLabel.TabIndex = 1
        Me.DatesLabel.Text = "Dates"
        '
        'Dates
        '
        Me.Dates.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Dates.FormattingEnabled = True
        Me.Dates.Location = New System.Drawing.Point(44, 8)
        Me.Dates.Name = "Dates"
        Me.Dates.Size = New System.Drawing.Size(228, 21)
        Me.Dates.TabIndex = 0
        '
        'TransactionOptions
        '
        Me.TransactionOptions.Controls.Add(Me.NoAutoPay)
        Me.TransactionOptions.Controls.Add(Me.IncludeInactiveHouseholds)
        Me.TransactionOptions.Controls.Add(Me.FundsList)
        Me.TransactionOptions.Controls.Add(Me.SelectedFunds)
        Me.TransactionOptions.Controls.Add(Me.NoZeroBal)
        Me.TransactionOptions.Controls.Add(Me.PledgeOnly)
        Me.TransactionOptions.Controls.Add(Me.TaxDedOnly)
        Me.TransactionOptions.Controls.Add(Me.ActiveOnly)
        Me.TransactionOptions.Controls.Add(Me.MembersOnly)
        Me.TransactionOptions.Location = New System.Drawing.Point(3, 102)
        Me.TransactionOptions.Name = "TransactionOptions"
        Me.TransactionOptions.Size = New System.Drawing.Size(279, 338)
        Me.TransactionOptions.TabIndex = 3
        '
        'NoAutoPay
        '
        Me.NoAutoPay.AutoSize = True
        Me.NoAutoPay.BackColor = System.Drawing.Color.Transparent
        Me.NoAutoPay.Location = New System.Drawing.Point(6, 141)
        Me.NoAutoPay.Name = "NoAutoPay"
        Me.NoAutoPay.Size = New System.Drawing.Size(222, 17)
        Me.NoAutoPay.TabIndex = 8
        Me.NoAutoPay.TabStop = False
        Me.NoAutoPay.Text = "Exclude funds paid by automatic payment"
        Me.NoAutoPay.UseVisualStyleBackColor = False
        '
        'IncludeInactiveHouseholds
        '
        Me.IncludeInactiveHouseholds.AutoSize = True
        Me.IncludeInactiveHouseholds.Location = New System.Drawing.Point(6, 3)
        Me.IncludeInactiveHouseholds.Name = "IncludeInactiveHouseholds"
        Me.IncludeInactiveHouseholds.Size = New System.Drawing.Size(222, 17)
        Me.IncludeInactiveHouseholds.TabIndex = 7
        Me.IncludeInactiveHouseholds.Text = "Include inactive households/congregants"
        Me.IncludeInactiveHouseholds.UseVisualStyleBackColor = True
        '
        'FundsList
        '
        Me.FundsList.CheckOnClick = True
        Me.FundsList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FundsList.FormattingEnabled = True
        Me.FundsList.Location = New System.Drawing.Point(3, 187)
        Me.FundsList.Name = "FundsList"
        Me.FundsList.Size = New System.Drawing.Size(274, 139)
        Me.FundsList.TabIndex = 6
        Me.FundsList.TabStop = False
        '
        'SelectedFunds
        '
        Me.SelectedFunds.AutoSize = True
        Me.SelectedFunds.BackColor = System.Drawing.Color.Transparent
        Me.SelectedFunds.Location = New System.Drawing.Point(6, 164)
        Me.SelectedFunds.Name = "SelectedFunds"
        Me.SelectedFunds.Size = New System.Drawing.Size(103, 17)
        Me.SelectedFunds.TabIndex = 5
        Me.SelectedFunds.TabStop = False
        Me.SelectedFunds.Text = "Selected fund(s)"
        Me.SelectedFunds.UseVisualStyleBackColor = False
        '
        'NoZeroBal
        '
        Me.NoZeroBal.AutoSize = True
        Me.NoZeroBal.BackColor = System.Drawing.Color.Transparent
        Me.NoZeroBal.Location = New System.Drawing.Point(6, 118)
        Me.NoZeroBal.Name = "NoZeroBal"
        Me.NoZeroBal.Size = New System.Drawing.Size(192, 17)
        Me.NoZeroBal.TabIndex = 4
        Me.NoZeroBal.TabStop = False
        Me.NoZeroBal.Text = "Exclude funds with no balance due"
        Me.NoZeroBal.UseVisualStyleBackColor = False
        '
        'PledgeOnly
        '
        Me.PledgeOnly.AutoSize = True
        Me.PledgeOnly.BackColor = System.Drawing.Color.Transparent
        Me.PledgeOnly.Location = New System.Drawing.Point(6, 95)
        Me.PledgeOnly.Name = "PledgeOnly"
        Me.PledgeOnly.Size = New System.Drawing.Size(110, 17)
        Me.PledgeOnly.TabIndex = 3
        Me.PledgeOnly.TabStop = False
        Me.PledgeOnly.Text = "Pledge funds only"
        Me.PledgeOnly.UseVisualStyleBackColor = False
        '
        'TaxDedOnly
        '
        Me.TaxDedOnly.AutoSize = True
        Me.TaxDedOnly.Location = New System.Drawing.Point(6, 72)
        Me.TaxDedOnly.Name = "TaxDedOnly"
        Me.TaxDedOnly.Size = New System.Drawing.Size(118, 17)
        Me.TaxDedOnly.TabIndex = 2
        Me.TaxDedOnly.Text = "Tax-deductible only"
        Me.TaxDedOnly.UseVisualStyleBackColor = True
        '
        'ActiveOnly
        '
        Me.ActiveOnly.AutoSize = True
        Me.ActiveOnly.Location = New System.Drawing.Point(6, 49)
        Me.ActiveOnly.Name = "ActiveOnly"
        Me.ActiveOnly.Size = New System.Drawing.Size(107, 17)
        Me.ActiveOnly.TabIndex = 1
        Me.ActiveOnly.Text = "Active funds only"
        Me.ActiveOnly.UseVisualStyleBackColor = True
        '
        'MembersOnly
        '
        Me.MembersOnly.AutoSize = True
        Me.MembersOnly.Location = New System.Drawing.Point(6, 26)
        Me.MembersOnly.Name = "MembersOnly"
        Me.MembersOnly.Size = New System.Drawing.Size(91, 17)
        Me.MembersOnly.TabIndex = 0
        Me.MembersOnly.Text = "Members only"
        Me.MembersOnly.UseVisualStyleBackColor = True
        '
        'ButtonPDF_OK
        '
        Me.ButtonPDF_OK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonPDF_OK.Location = New System.Drawing.Point(46, 10)
        Me.ButtonPDF_OK.Name = "ButtonPDF_OK"
        Me.ButtonPDF_OK.Size = New System.Drawing.Size(60, 23)
        Me.ButtonPDF_OK.TabIndex = 3
        Me.ButtonPDF_OK.Text = "PDF"
        Me.ButtonPDF_OK.UseVisualStyleBackColor = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(178, 10)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(60, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = False
        '
        'ButtonCSV
        '
        Me.ButtonCSV.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCSV.Location = New System.Drawing.Point(112, 10)
        Me.ButtonCSV.Name = "ButtonCSV"
        Me.ButtonCSV.Size = New System.Drawing.Size(60, 23)
        Me.ButtonCSV.TabIndex = 20
        Me.ButtonCSV.Text = "CSV"
        Me.ButtonCSV.UseVisualStyleBackColor = False
        '
        'ButtonsPanel
        '
        Me.ButtonsPanel.BackColor = System.Drawing.Color.Transparent
        Me.ButtonsPanel.Controls.Add(Me.ButtonCSV)
        Me.ButtonsPanel.Controls.Add(Me.ButtonPDF_OK)
        Me.ButtonsPanel.Controls.Add(Me.ButtonCancel)
        Me.ButtonsPanel.Location = New System.Drawing.Point(12, 456)
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.ButtonsPanel.Size = New System.Drawing.Size(289, 41)
        Me.ButtonsPanel.TabIndex = 21
        '
        'OptionsPanel
        '
        Me.OptionsPanel.BackColor = System.Drawing.Color.Transparent
        Me.OptionsPanel.Controls.Add(Me.IncludeBCC)
        Me.OptionsPanel.Controls.Add(Me.DatesPanel)
        Me.OptionsPanel.Controls.Add(Me.CreateLabels)
        Me.OptionsPanel.Controls.Add(Me.SendEmail)
        Me.OptionsPanel.Controls.Add(Me.TransactionOptions)
        Me.OptionsPanel.Location = New System.Drawing.Point(12, 7)
        Me.OptionsPanel.Name = "OptionsPanel"
        Me.OptionsPanel.Size = New System.Drawing.Size(289, 443)
        Me.OptionsPanel.TabIndex = 22
        '
        'IncludeBCC
        '
        Me.IncludeBCC.AutoSize = True
        Me.IncludeBCC.BackColor = System.Drawing.Color.Transparent
        Me.IncludeBCC.Location = New System.Drawing.Point(238, 3)
        Me.IncludeBCC.Name = "IncludeBCC"
        Me.IncludeBCC.Size = New System.Drawing.Size(47, 17)
        Me.IncludeBCC.TabIndex = 4
        Me.IncludeBCC.TabStop = False
        Me.IncludeBCC.Text = "BCC"
        Me.IncludeBCC.UseVisualStyleBackColor = False
        '
        'FormOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.ButtonCancel
        Me.Text = "FormOptions"
        Me.ClientSize = New System.Drawing.Size(309, 509)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonsPanel)
        Me.Controls.Add(Me.OptionsPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.DatesPanel.ResumeLayout(False)
        Me.DatesPanel.PerformLayout()
        Me.TransactionOptions.ResumeLayout(False)
        Me.TransactionOptions.PerformLayout()
        Me.ButtonsPanel.ResumeLayout(False)
        Me.OptionsPanel.ResumeLayout(False)
        Me.OptionsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CreateLabels As System.Windows.Forms.CheckBox
    Friend WithEvents SendEmail As System.Windows.Forms.CheckBox
    Friend WithEvents DatesPanel As System.Windows.Forms.Panel
    Friend WithEvents LastDateField As System.Windows.Forms.TextBox
    Friend WithEvents FirstDateField As System.Windows.Forms.TextBox
    Friend WithEvents ToLabel As System.Windows.Forms.Label
    Friend WithEvents FromLabel As System.Windows.Forms.Label
    Friend WithEvents DatesLabel As System.Windows.Forms.Label
    Friend WithEvents Dates As System.Windows.Forms.ComboBox
    Friend WithEvents TransactionOptions As System.Windows.Forms.Panel
    Friend WithEvents SelectedFunds As System.Windows.Forms.CheckBox
    Friend WithEvents NoZeroBal As System.Windows.Forms.CheckBox
    Friend WithEvents PledgeOnly As System.Windows.Forms.CheckBox
    Friend WithEvents TaxDedOnly As System.Windows.Forms.CheckBox
    Friend WithEvents ActiveOnly As System.Windows.Forms.CheckBox
    Friend WithEvents MembersOnly As System.Windows.Forms.CheckBox
    Friend WithEvents FundsList As System.Windows.Forms.CheckedListBox
    Friend WithEvents ButtonPDF_OK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonCSV As System.Windows.Forms.Button
    Friend WithEvents ButtonsPanel As System.Windows.Forms.Panel
    Friend WithEvents OptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents IncludeInactiveHouseholds As System.Windows.Forms.CheckBox
    Friend WithEvents NoAutoPay As System.Windows.Forms.CheckBox
    Friend WithEvents IncludeBCC As System.Windows.Forms.CheckBox
End Class
