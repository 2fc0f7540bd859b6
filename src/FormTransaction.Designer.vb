<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTransaction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTransaction))
        Me.AutoPayTabBar = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Memo = New System.Windows.Forms.TextBox()
        Me.CheckFrame = New System.Windows.Forms.Panel()
        Me.RefLabel = New System.Windows.Forms.Label()
        Me.Reference = New System.Windows.Forms.TextBox()
        Me.Exemption = New System.Windows.Forms.CheckBox()
        Me.Total_Label = New System.Windows.Forms.Label()
        Me.NextDateFrame = New System.Windows.Forms.Panel()
        Me.Field3_Label = New System.Windows.Forms.Label()
        Me.NextDate = New System.Windows.Forms.TextBox()
        Me.EndDateFrame = New System.Windows.Forms.Panel()
        Me.EndDate = New System.Windows.Forms.DateTimePicker()
        Me.Field2_Label = New System.Windows.Forms.Label()
        Me.NoEndDate = New System.Windows.Forms.CheckBox()
        Me.Date1_Label = New System.Windows.Forms.Label()
        Me.FormFrame = New System.Windows.Forms.GroupBox()
        Me.CGA = New System.Windows.Forms.CheckBox()
        Me.OT = New System.Windows.Forms.RadioButton()
        Me.CC = New System.Windows.Forms.RadioButton()
        Me.CK = New System.Windows.Forms.RadioButton()
        Me.SE = New System.Windows.Forms.RadioButton()
        Me.AD = New System.Windows.Forms.RadioButton()
        Me.CA = New System.Windows.Forms.RadioButton()
        Me.FundSplitFrame = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Fund_1 = New System.Windows.Forms.ComboBox()
        Me.Fund_2 = New System.Windows.Forms.ComboBox()
        Me.Fund_3 = New System.Windows.Forms.ComboBox()
        Me.Fund_4 = New System.Windows.Forms.ComboBox()
        Me.FundAmt_1 = New System.Windows.Forms.TextBox()
        Me.FundAmt_4 = New System.Windows.Forms.TextBox()
        Me.FundAmt_2 = New System.Windows.Forms.TextBox()
        Me.FundAmt_3 = New System.Windows.Forms.TextBox()
        Me.TotalAmt = New System.Windows.Forms.TextBox()
        Me.Date1 = New System.Windows.Forms.DateTimePicker()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.SaveSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.Cancel_Button = New System.Windows.Forms.ToolStripButton()
        Me.RemoveButton = New System.Windows.Forms.ToolStripButton()
        Me.CloseSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseButton = New System.Windows.Forms.ToolStripButton()
        Me.AutoPayTabBar.SuspendLayout()
        Me.CheckFrame.SuspendLayout()
        Me.NextDateFrame.SuspendLayout()
        Me.EndDateFrame.SuspendLayout()
        Me.FormFrame.SuspendLayout()
        Me.FundSplitFrame.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'AutoPayTabBar
        '
        Me.AutoPayTabBar.Controls.Add(Me.TabPage1)
        Me.AutoPayTabBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoPayTabBar.Location = New System.Drawing.Point(0, 25)
        Me.AutoPayTabBar.Name = "AutoPayTabBar"
        Me.AutoPayTabBar.SelectedIndex = 0
        Me.AutoPayTabBar.Size = New System.Drawing.Size(349, 22)
        Me.AutoPayTabBar.TabIndex = 0
        Me.AutoPayTabBar.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(341, 0)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(107, 354)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 67
        Me.Label4.Text = "Memo"
        '
        'Memo
        '
        Me.Memo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Memo.Location = New System.Drawing.Point(110, 370)
        Me.Memo.MaxLength = 255
        Me.Memo.Name = "Memo"
        Me.Memo.Size = New System.Drawing.Size(235, 20)
        Me.Memo.TabIndex = 13
        '
        'CheckFrame
        '
        Me.CheckFrame.BackColor = System.Drawing.Color.Transparent
        Me.CheckFrame.Controls.Add(Me.RefLabel)
        Me.CheckFrame.Controls.Add(Me.Reference)
        Me.CheckFrame.Location = New System.Drawing.Point(4, 354)
        Me.CheckFrame.Name = "CheckFrame"
        Me.CheckFrame.Size = New System.Drawing.Size(100, 41)
        Me.CheckFrame.TabIndex = 12
        Me.CheckFrame.TabStop = True
        '
        'RefLabel
        '
        Me.RefLabel.AutoSize = True
        Me.RefLabel.BackColor = System.Drawing.Color.Transparent
        Me.RefLabel.Location = New System.Drawing.Point(-3, 0)
        Me.RefLabel.Name = "RefLabel"
        Me.RefLabel.Size = New System.Drawing.Size(100, 13)
        Me.RefLabel.TabIndex = 60
        Me.RefLabel.Text = "Check#/Reference"
        '
        'Reference
        '
        Me.Reference.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Reference.Location = New System.Drawing.Point(0, 16)
        Me.Reference.MaxLength = 20
        Me.Reference.Name = "Reference"
        Me.Reference.Size = New System.Drawing.Size(97, 20)
        Me.Reference.TabIndex = 12
        '
        'Exemption
        '
        Me.Exemption.AutoSize = True
        Me.Exemption.BackColor = System.Drawing.Color.Transparent
        Me.Exemption.Location = New System.Drawing.Point(4, 239)
        Me.Exemption.Name = "Exemption"
        Me.Exemption.Size = New System.Drawing.Size(243, 17)
        Me.Exemption.TabIndex = 64
        Me.Exemption.TabStop = False
        Me.Exemption.Text = "EXEMPT from minimum pledge for fund above"
        Me.Exemption.UseVisualStyleBackColor = False
        '
        'Total_Label
        '
        Me.Total_Label.AutoSize = True
        Me.Total_Label.BackColor = System.Drawing.Color.Transparent
        Me.Total_Label.Location = New System.Drawing.Point(273, 50)
        Me.Total_Label.Name = "Total_Label"
        Me.Total_Label.Size = New System.Drawing.Size(70, 13)
        Me.Total_Label.TabIndex = 63
        Me.Total_Label.Text = "Total Amount"
        '
        'NextDateFrame
        '
        Me.NextDateFrame.BackColor = System.Drawing.Color.Transparent
        Me.NextDateFrame.Controls.Add(Me.Field3_Label)
        Me.NextDateFrame.Controls.Add(Me.NextDate)
        Me.NextDateFrame.Location = New System.Drawing.Point(192, 50)
        Me.NextDateFrame.Name = "NextDateFrame"
        Me.NextDateFrame.Size = New System.Drawing.Size(75, 41)
        Me.NextDateFrame.TabIndex = 62
        '
        'Field3_Label
        '
        Me.Field3_Label.AutoSize = True
        Me.Field3_Label.BackColor = System.Drawing.Color.Transparent
        Me.Field3_Label.Location = New System.Drawing.Point(-3, 0)
        Me.Field3_Label.Name = "Field3_Label"
        Me.Field3_Label.Size = New System.Drawing.Size(55, 13)
        Me.Field3_Label.TabIndex = 60
        Me.Field3_Label.Text = "Next Date"
        '
        'NextDate
        '
        Me.NextDate.Location = New System.Drawing.Point(0, 16)
        Me.NextDate.MaxLength = 10
        Me.NextDate.Name = "NextDate"
        Me.NextDate.Size = New System.Drawing.Size(70, 20)
        Me.NextDate.TabIndex = 54
        Me.NextDate.TabStop = False
        Me.NextDate.Tag = "Next Date"
        '
        'EndDateFrame
        '
        Me.EndDateFrame.BackColor = System.Drawing.Color.Transparent
        Me.EndDateFrame.Controls.Add(Me.EndDate)
        Me.EndDateFrame.Controls.Add(Me.Field2_Label)
        Me.EndDateFrame.Controls.Add(Me.NoEndDate)
        Me.EndDateFrame.Location = New System.Drawing.Point(98, 50)
        Me.EndDateFrame.Name = "EndDateFrame"
        Me.EndDateFrame.Size = New System.Drawing.Size(91, 55)
        Me.EndDateFrame.TabIndex = 2
        Me.EndDateFrame.TabStop = True
        '
        'EndDate
        '
        Me.EndDate.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EndDate.CustomFormat = "MM/dd/yyyy"
        Me.EndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EndDate.Location = New System.Drawing.Point(0, 16)
        Me.EndDate.Name = "EndDate"
        Me.EndDate.Size = New System.Drawing.Size(90, 20)
        Me.EndDate.TabIndex = 74
        Me.EndDate.Tag = "End Date"
        '
        'Field2_Label
        '
        Me.Field2_Label.AutoSize = True
        Me.Field2_Label.BackColor = System.Drawing.Color.Transparent
        Me.Field2_Label.Location = New System.Drawing.Point(-3, 0)
        Me.Field2_Label.Name = "Field2_Label"
        Me.Field2_Label.Size = New System.Drawing.Size(52, 13)
        Me.Field2_Label.TabIndex = 60
        Me.Field2_Label.Text = "End Date"
        '
        'NoEndDate
        '
        Me.NoEndDate.AutoSize = True
        Me.NoEndDate.BackColor = System.Drawing.Color.Transparent
        Me.NoEndDate.Location = New System.Drawing.Point(1, 38)
        Me.NoEndDate.Name = "NoEndDate"
        Me.NoEndDate.Size = New System.Drawing.Size(85, 17)
        Me.NoEndDate.TabIndex = 72
        Me.NoEndDate.TabStop = False
        Me.NoEndDate.Text = "No end date"
        Me.NoEndDate.UseVisualStyleBackColor = False
        '
        'Date1_Label
        '
        Me.Date1_Label.AutoSize = True
        Me.Date1_Label.BackColor = System.Drawing.Color.Transparent
        Me.Date1_Label.Location = New System.Drawing.Point(1, 50)
        Me.Date1_Label.Name = "Date1_Label"
        Me.Date1_Label.Size = New System.Drawing.Size(30, 13)
        Me.Date1_Label.TabIndex = 59
        Me.Date1_Label.Text = "Date"
        '
        'FormFrame
        '
        Me.FormFrame.BackColor = System.Drawing.Color.Transparent
        Me.FormFrame.Controls.Add(Me.CGA)
        Me.FormFrame.Controls.Add(Me.OT)
        Me.FormFrame.Controls.Add(Me.CC)
        Me.FormFrame.Controls.Add(Me.CK)
        Me.FormFrame.Controls.Add(Me.SE)
        Me.FormFrame.Controls.Add(Me.AD)
        Me.FormFrame.Controls.Add(Me.CA)
        Me.FormFrame.Location = New System.Drawing.Point(4, 262)
        Me.FormFrame.Name = "FormFrame"
        Me.FormFrame.Size = New System.Drawing.Size(258, 86)
        Me.FormFrame.TabIndex = 58
        Me.FormFrame.TabStop = False
        Me.FormFrame.Text = "Form of Payment"
        '
        'CGA
        '
        Me.CGA.AutoSize = True
        Me.CGA.BackColor = System.Drawing.Color.Transparent
        Me.CGA.Location = New System.Drawing.Point(6, 65)
        Me.CGA.Name = "CGA"
        Me.CGA.Size = New System.Drawing.Size(246, 17)
        Me.CGA.TabIndex = 7
        Me.CGA.TabStop = False
        Me.CGA.Text = "Received from Charitable Gift Account or Trust"
        Me.CGA.UseVisualStyleBackColor = False
        '
        'OT
        '
        Me.OT.AutoSize = True
        Me.OT.BackColor = System.Drawing.Color.Transparent
        Me.OT.Location = New System.Drawing.Point(173, 42)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(51, 17)
        Me.OT.TabIndex = 6
        Me.OT.Text = "Other"
        Me.OT.UseVisualStyleBackColor = False
        '
        'CC
        '
        Me.CC.AutoSize = True
        Me.CC.BackColor = System.Drawing.Color.Transparent
        Me.CC.Location = New System.Drawing.Point(77, 42)
        Me.CC.Name = "CC"
        Me.CC.Size = New System.Drawing.Size(77, 17)
        Me.CC.TabIndex = 5
        Me.CC.Text = "Credit Card"
        Me.CC.UseVisualStyleBackColor = False
        '
        'CK
        '
        Me.CK.AutoSize = True
        Me.CK.BackColor = System.Drawing.Color.Transparent
        Me.CK.Location = New System.Drawing.Point(6, 42)
        Me.CK.Name = "CK"
        Me.CK.Size = New System.Drawing.Size(56, 17)
        Me.CK.TabIndex = 4
        Me.CK.Text = "Check"
        Me.CK.UseVisualStyleBackColor = False
        '
        'SE
        '
        Me.SE.AutoSize = True
        Me.SE.BackColor = System.Drawing.Color.Transparent
        Me.SE.Location = New System.Drawing.Point(173, 19)
        Me.SE.Name = "SE"
        Me.SE.Size = New System.Drawing.Size(71, 17)
        Me.SE.TabIndex = 3
        Me.SE.Text = "Securities"
        Me.SE.UseVisualStyleBackColor = False
        '
        'AD
        '
        Me.AD.AutoSize = True
        Me.AD.BackColor = System.Drawing.Color.Transparent
        Me.AD.Location = New System.Drawing.Point(77, 19)
        Me.AD.Name = "AD"
        Me.AD.Size = New System.Drawing.Size(78, 17)
        Me.AD.TabIndex = 2
        Me.AD.Text = "Bank Debit"
        Me.AD.UseVisualStyleBackColor = False
        '
        'CA
        '
        Me.CA.AutoSize = True
        Me.CA.BackColor = System.Drawing.Color.Transparent
        Me.CA.Location = New System.Drawing.Point(6, 19)
        Me.CA.Name = "CA"
        Me.CA.Size = New System.Drawing.Size(49, 17)
        Me.CA.TabIndex = 1
        Me.CA.Text = "Cash"
        Me.CA.UseVisualStyleBackColor = False
        '
        'FundSplitFrame
        '
        Me.FundSplitFrame.BackColor = System.Drawing.Color.Transparent
        Me.FundSplitFrame.Controls.Add(Me.Label3)
        Me.FundSplitFrame.Controls.Add(Me.Label2)
        Me.FundSplitFrame.Controls.Add(Me.Fund_1)
        Me.FundSplitFrame.Controls.Add(Me.Fund_2)
        Me.FundSplitFrame.Controls.Add(Me.Fund_3)
        Me.FundSplitFrame.Controls.Add(Me.Fund_4)
        Me.FundSplitFrame.Controls.Add(Me.FundAmt_1)
        Me.FundSplitFrame.Controls.Add(Me.FundAmt_4)
        Me.FundSplitFrame.Controls.Add(Me.FundAmt_2)
        Me.FundSplitFrame.Controls.Add(Me.FundAmt_3)
        Me.FundSplitFrame.Location = New System.Drawing.Point(4, 111)
        Me.FundSplitFrame.Name = "FundSplitFrame"
        Me.FundSplitFrame.Size = New System.Drawing.Size(345, 122)
        Me.FundSplitFrame.TabIndex = 4
        Me.FundSplitFrame.TabStop = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(269, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "Amount"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(-3, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 60
        Me.Label2.Text = "Fund"
        '
        'Fund_1
        '
        Me.Fund_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Fund_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Fund_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Fund_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Fund_1.FormattingEnabled = True
        Me.Fund_1.Location = New System.Drawing.Point(0, 17)
        Me.Fund_1.Name = "Fund_1"
        Me.Fund_1.Size = New System.Drawing.Size(258, 21)
        Me.Fund_1.TabIndex = 4
        Me.Fund_1.Tag = "Fund#1"
        '
        'Fund_2
        '
        Me.Fund_2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Fund_2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Fund_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Fund_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Fund_2.FormattingEnabled = True
        Me.Fund_2.Location = New System.Drawing.Point(0, 44)
        Me.Fund_2.Name = "Fund_2"
        Me.Fund_2.Size = New System.Drawing.Size(258, 21)
        Me.Fund_2.TabIndex = 6
        Me.Fund_2.Tag = "Fund#2"
        '
        'Fund_3
        '
        Me.Fund_3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Fund_3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Fund_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Fund_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Fund_3.FormattingEnabled = True
        Me.Fund_3.Location = New System.Drawing.Point(0, 71)
        Me.Fund_3.Name = "Fund_3"
        Me.Fund_3.Size = New System.Drawing.Size(258, 21)
        Me.Fund_3.TabIndex = 8
        Me.Fund_3.Tag = "Fund#3"
        '
        'Fund_4
        '
        Me.Fund_4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Fund_4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Fund_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Fund_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Fund_4.FormattingEnabled = True
        Me.Fund_4.Location = New System.Drawing.Point(0, 97)
        Me.Fund_4.Name = "Fund_4"
        Me.Fund_4.Size = New System.Drawing.Size(258, 21)
        Me.Fund_4.TabIndex = 10
        Me.Fund_4.Tag = "Fund#4"
        '
        'FundAmt_1
        '
        Me.FundAmt_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FundAmt_1.Location = New System.Drawing.Point(272, 18)
        Me.FundAmt_1.MaxLength = 10
        Me.FundAmt_1.Name = "FundAmt_1"
        Me.FundAmt_1.Size = New System.Drawing.Size(70, 20)
        Me.FundAmt_1.TabIndex = 5
        Me.FundAmt_1.Tag = "Amount#1"
        Me.FundAmt_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FundAmt_4
        '
        Me.FundAmt_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FundAmt_4.Location = New System.Drawing.Point(272, 99)
        Me.FundAmt_4.MaxLength = 10
        Me.FundAmt_4.Name = "FundAmt_4"
        Me.FundAmt_4.Size = New System.Drawing.Size(70, 20)
        Me.FundAmt_4.TabIndex = 11
        Me.FundAmt_4.Tag = "Amount#4"
        Me.FundAmt_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FundAmt_2
        '
        Me.FundAmt_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FundAmt_2.Location = New System.Drawing.Point(272, 46)
        Me.FundAmt_2.MaxLength = 10
        Me.FundAmt_2.Name = "FundAmt_2"
        Me.FundAmt_2.Size = New System.Drawing.Size(70, 20)
        Me.FundAmt_2.TabIndex = 7
        Me.FundAmt_2.Tag = "Amount#2"
        Me.FundAmt_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FundAmt_3
        '
        Me.FundAmt_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FundAmt_3.Location = New System.Drawing.Point(272, 72)
        Me.FundAmt_3.MaxLength = 10
        Me.FundAmt_3.Name = "FundAmt_3"
        Me.FundAmt_3.Size = New System.Drawing.Size(70, 20)
        Me.FundAmt_3.TabIndex = 9
        Me.FundAmt_3.Tag = "Amount#3"
        Me.FundAmt_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TotalAmt
        '
        Me.TotalAmt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TotalAmt.Location = New System.Drawing.Point(276, 66)
        Me.TotalAmt.MaxLength = 10
        Me.TotalAmt.Name = "TotalAmt"
        Me.TotalAmt.Size = New System.Drawing.Size(70, 20)
        Me.TotalAmt.TabIndex = 3
        Me.TotalAmt.Tag = "Total Amount"
        Me.TotalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Date1
        '
        Me.Date1.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Date1.CustomFormat = "MM/dd/yyyy"
        Me.Date1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Date1.Location = New System.Drawing.Point(4, 66)
        Me.Date1.Name = "Date1"
        Me.Date1.Size = New System.Drawing.Size(90, 20)
        Me.Date1.TabIndex = 1
        Me.Date1.Tag = "Date"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 22)
        Me.ToolStripButton1.Text = "Save"
        '
        'SaveSeparator
        '
        Me.SaveSeparator.Name = "SaveSeparator"
        Me.SaveSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(42, 22)
        Me.ToolStripButton2.Text = "Close"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AllowMerge = False
        Me.ToolStrip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.GripMargin = New System.Windows.Forms.Padding(1)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveButton, Me.Cancel_Button, Me.RemoveButton, Me.CloseSeparator, Me.CloseButton})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.ShowItemToolTips = False
        Me.ToolStrip2.Size = New System.Drawing.Size(349, 25)
        Me.ToolStrip2.TabIndex = 74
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
        'Cancel_Button
        '
        Me.Cancel_Button.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Cancel_Button.Image = CType(resources.GetObject("Cancel_Button.Image"), System.Drawing.Image)
        Me.Cancel_Button.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(44, 22)
        Me.Cancel_Button.Text = "Cancel"
        '
        'RemoveButton
        '
        Me.RemoveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RemoveButton.Image = CType(resources.GetObject("RemoveButton.Image"), System.Drawing.Image)
        Me.RemoveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(51, 22)
        Me.RemoveButton.Text = "Remove"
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
        'FormTransaction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "FormTransaction"
        Me.ClientSize = New System.Drawing.Size(349, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.Date1)
        Me.Controls.Add(Me.AutoPayTabBar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NextDateFrame)
        Me.Controls.Add(Me.Memo)
        Me.Controls.Add(Me.TotalAmt)
        Me.Controls.Add(Me.CheckFrame)
        Me.Controls.Add(Me.Exemption)
        Me.Controls.Add(Me.FundSplitFrame)
        Me.Controls.Add(Me.Total_Label)
        Me.Controls.Add(Me.FormFrame)
        Me.Controls.Add(Me.Date1_Label)
        Me.Controls.Add(Me.EndDateFrame)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTransaction"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.AutoPayTabBar.ResumeLayout(False)
        Me.CheckFrame.ResumeLayout(False)
        Me.CheckFrame.PerformLayout()
        Me.NextDateFrame.ResumeLayout(False)
        Me.NextDateFrame.PerformLayout()
        Me.EndDateFrame.ResumeLayout(False)
        Me.EndDateFrame.PerformLayout()
        Me.FormFrame.ResumeLayout(False)
        Me.FormFrame.PerformLayout()
        Me.FundSplitFrame.ResumeLayout(False)
        Me.FundSplitFrame.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AutoPayTabBar As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Fund_4 As System.Windows.Forms.ComboBox
    Friend WithEvents Fund_3 As System.Windows.Forms.ComboBox
    Friend WithEvents Fund_2 As System.Windows.Forms.ComboBox
    Friend WithEvents Fund_1 As System.Windows.Forms.ComboBox
    Friend WithEvents TotalAmt As System.Windows.Forms.TextBox
    Friend WithEvents FundAmt_4 As System.Windows.Forms.TextBox
    Friend WithEvents FundAmt_3 As System.Windows.Forms.TextBox
    Friend WithEvents FundAmt_2 As System.Windows.Forms.TextBox
    Friend WithEvents FundAmt_1 As System.Windows.Forms.TextBox
    Friend WithEvents FundSplitFrame As System.Windows.Forms.Panel
    Friend WithEvents CA As System.Windows.Forms.RadioButton
    Friend WithEvents FormFrame As System.Windows.Forms.GroupBox
    Friend WithEvents OT As System.Windows.Forms.RadioButton
    Friend WithEvents CC As System.Windows.Forms.RadioButton
    Friend WithEvents CK As System.Windows.Forms.RadioButton
    Friend WithEvents SE As System.Windows.Forms.RadioButton
    Friend WithEvents AD As System.Windows.Forms.RadioButton
    Friend WithEvents CGA As System.Windows.Forms.CheckBox
    Friend WithEvents Date1_Label As System.Windows.Forms.Label
    Friend WithEvents NextDateFrame As System.Windows.Forms.Panel
    Friend WithEvents Field3_Label As System.Windows.Forms.Label
    Friend WithEvents NextDate As System.Windows.Forms.TextBox
    Friend WithEvents EndDateFrame As System.Windows.Forms.Panel
    Friend WithEvents Field2_Label As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckFrame As System.Windows.Forms.Panel
    Friend WithEvents RefLabel As System.Windows.Forms.Label
    Friend WithEvents Reference As System.Windows.Forms.TextBox
    Friend WithEvents Exemption As System.Windows.Forms.CheckBox
    Friend WithEvents Total_Label As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Memo As System.Windows.Forms.TextBox
    Friend WithEvents Date1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents NoEndDate As System.Windows.Forms.CheckBox
    Friend WithEvents EndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CloseSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cancel_Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveButton As System.Windows.Forms.ToolStripButton
End Class
