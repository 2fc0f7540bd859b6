<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowMembership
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WindowMembership))
        Me.WinTabPages = New System.Windows.Forms.TabControl()
        Me.ReportsPage = New System.Windows.Forms.TabPage()
        Me.ReportsList3 = New System.Windows.Forms.ToolStrip()
        Me.ReportsList2 = New System.Windows.Forms.ToolStrip()
        Me.ReportsList1 = New System.Windows.Forms.ToolStrip()
        Me.ItemsPage = New System.Windows.Forms.TabPage()
        Me.EditCategoryList = New System.Windows.Forms.Label()
        Me.Names2Label = New System.Windows.Forms.Label()
        Me.Names2List = New CalsaTor.OrderedListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SelectCategoryList = New System.Windows.Forms.ComboBox()
        Me.CategoriesList = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ItemName = New System.Windows.Forms.TextBox()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.Names1Label = New System.Windows.Forms.Label()
        Me.Names1List = New CalsaTor.OrderedListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.Cancel_Button = New System.Windows.Forms.ToolStripButton()
        Me.RestoreSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ArchivesButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintScreenButton = New System.Windows.Forms.ToolStripButton()
        Me.ItemsList = New CalsaTor.OrderedListBox()
        Me.AdminPage = New System.Windows.Forms.TabPage()
        Me.AdminList = New System.Windows.Forms.ToolStrip()
        Me.EditNames1 = New System.Windows.Forms.Label()
        Me.EditNames2 = New System.Windows.Forms.Label()
        Me.RemoveName1Button = New System.Windows.Forms.Button()
        Me.RemoveAllNames1Button = New System.Windows.Forms.Button()
        Me.RemoveName2Button = New System.Windows.Forms.Button()
        Me.RemoveAllNames2Button = New System.Windows.Forms.Button()
        Me.WinTabPages.SuspendLayout()
        Me.ReportsPage.SuspendLayout()
        Me.ItemsPage.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.AdminPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'WinTabPages
        '
        Me.WinTabPages.Controls.Add(Me.ReportsPage)
        Me.WinTabPages.Controls.Add(Me.ItemsPage)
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
        'ItemsPage
        '
        Me.ItemsPage.BackColor = System.Drawing.Color.White
        Me.ItemsPage.Controls.Add(Me.RemoveAllNames2Button)
        Me.ItemsPage.Controls.Add(Me.RemoveName2Button)
        Me.ItemsPage.Controls.Add(Me.RemoveAllNames1Button)
        Me.ItemsPage.Controls.Add(Me.RemoveName1Button)
        Me.ItemsPage.Controls.Add(Me.EditNames2)
        Me.ItemsPage.Controls.Add(Me.EditNames1)
        Me.ItemsPage.Controls.Add(Me.EditCategoryList)
        Me.ItemsPage.Controls.Add(Me.Names2Label)
        Me.ItemsPage.Controls.Add(Me.Names2List)
        Me.ItemsPage.Controls.Add(Me.Label3)
        Me.ItemsPage.Controls.Add(Me.SelectCategoryList)
        Me.ItemsPage.Controls.Add(Me.CategoriesList)
        Me.ItemsPage.Controls.Add(Me.Label2)
        Me.ItemsPage.Controls.Add(Me.Label14)
        Me.ItemsPage.Controls.Add(Me.ItemName)
        Me.ItemsPage.Controls.Add(Me.RemoveButton)
        Me.ItemsPage.Controls.Add(Me.AddButton)
        Me.ItemsPage.Controls.Add(Me.MoveUpButton)
        Me.ItemsPage.Controls.Add(Me.MoveDownButton)
        Me.ItemsPage.Controls.Add(Me.Names1Label)
        Me.ItemsPage.Controls.Add(Me.Names1List)
        Me.ItemsPage.Controls.Add(Me.ToolStrip1)
        Me.ItemsPage.Controls.Add(Me.ItemsList)
        Me.ItemsPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemsPage.Location = New System.Drawing.Point(4, 22)
        Me.ItemsPage.Margin = New System.Windows.Forms.Padding(0)
        Me.ItemsPage.Name = "ItemsPage"
        Me.ItemsPage.Size = New System.Drawing.Size(698, 467)
        Me.ItemsPage.TabIndex = 0
        Me.ItemsPage.Tag = "group"
        Me.ItemsPage.Text = "Groups"
        '
        'EditCategoryList
        '
        Me.EditCategoryList.AutoSize = True
        Me.EditCategoryList.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditCategoryList.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.EditCategoryList.Location = New System.Drawing.Point(234, 28)
        Me.EditCategoryList.Name = "EditCategoryList"
        Me.EditCategoryList.Size = New System.Drawing.Size(25, 13)
        Me.EditCategoryList.TabIndex = 29
        Me.EditCategoryList.Text = "Edit"
        '
        'Names2Label
        '
        Me.Names2Label.AutoSize = True
        Me.Names2Label.BackColor = System.Drawing.Color.Transparent
        Me.Names2Label.Location = New System.Drawing.Point(447, 29)
        Me.Names2Label.Name = "Names2Label"
        Me.Names2Label.Size = New System.Drawing.Size(73, 13)
        Me.Names2Label.TabIndex = 28
        Me.Names2Label.Text = "Group leaders"
        '
        'Names2List
        '
        Me.Names2List.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Names2List.FormattingEnabled = True
        Me.Names2List.IntegralHeight = False
        Me.Names2List.Location = New System.Drawing.Point(450, 45)
        Me.Names2List.Name = "Names2List"
        Me.Names2List.Size = New System.Drawing.Size(168, 382)
        Me.Names2List.TabIndex = 27
        Me.Names2List.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Select category"
        '
        'SelectCategoryList
        '
        Me.SelectCategoryList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SelectCategoryList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SelectCategoryList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectCategoryList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SelectCategoryList.FormattingEnabled = True
        Me.SelectCategoryList.Location = New System.Drawing.Point(10, 45)
        Me.SelectCategoryList.Name = "SelectCategoryList"
        Me.SelectCategoryList.Size = New System.Drawing.Size(245, 21)
        Me.SelectCategoryList.TabIndex = 0
        Me.SelectCategoryList.Tag = "Category"
        '
        'CategoriesList
        '
        Me.CategoriesList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CategoriesList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CategoriesList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CategoriesList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CategoriesList.FormattingEnabled = True
        Me.CategoriesList.Location = New System.Drawing.Point(10, 435)
        Me.CategoriesList.Name = "CategoriesList"
        Me.CategoriesList.Size = New System.Drawing.Size(245, 21)
        Me.CategoriesList.TabIndex = 24
        Me.CategoriesList.Tag = "Category"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 419)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Category"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(8, 380)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Group Name"
        '
        'ItemName
        '
        Me.ItemName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ItemName.Location = New System.Drawing.Point(10, 396)
        Me.ItemName.Name = "ItemName"
        Me.ItemName.Size = New System.Drawing.Size(245, 20)
        Me.ItemName.TabIndex = 21
        Me.ItemName.Tag = "Group Name"
        '
        'RemoveButton
        '
        Me.RemoveButton.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveButton.Location = New System.Drawing.Point(73, 349)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(55, 22)
        Me.RemoveButton.TabIndex = 20
        Me.RemoveButton.TabStop = False
        Me.RemoveButton.Text = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = False
        '
        'AddButton
        '
        Me.AddButton.BackColor = System.Drawing.SystemColors.Control
        Me.AddButton.Location = New System.Drawing.Point(10, 349)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(55, 22)
        Me.AddButton.TabIndex = 19
        Me.AddButton.TabStop = False
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = False
        '
        'MoveUpButton
        '
        Me.MoveUpButton.BackColor = System.Drawing.SystemColors.Control
        Me.MoveUpButton.Location = New System.Drawing.Point(136, 349)
        Me.MoveUpButton.Name = "MoveUpButton"
        Me.MoveUpButton.Size = New System.Drawing.Size(55, 22)
        Me.MoveUpButton.TabIndex = 18
        Me.MoveUpButton.TabStop = False
        Me.MoveUpButton.Text = "Up"
        Me.MoveUpButton.UseVisualStyleBackColor = False
        '
        'MoveDownButton
        '
        Me.MoveDownButton.BackColor = System.Drawing.SystemColors.Control
        Me.MoveDownButton.Location = New System.Drawing.Point(199, 349)
        Me.MoveDownButton.Name = "MoveDownButton"
        Me.MoveDownButton.Size = New System.Drawing.Size(55, 22)
        Me.MoveDownButton.TabIndex = 17
        Me.MoveDownButton.TabStop = False
        Me.MoveDownButton.Text = "Down"
        Me.MoveDownButton.UseVisualStyleBackColor = False
        '
        'Names1Label
        '
        Me.Names1Label.AutoSize = True
        Me.Names1Label.BackColor = System.Drawing.Color.Transparent
        Me.Names1Label.Location = New System.Drawing.Point(268, 29)
        Me.Names1Label.Name = "Names1Label"
        Me.Names1Label.Size = New System.Drawing.Size(81, 13)
        Me.Names1Label.TabIndex = 15
        Me.Names1Label.Text = "Group members"
        '
        'Names1List
        '
        Me.Names1List.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Names1List.FormattingEnabled = True
        Me.Names1List.IntegralHeight = False
        Me.Names1List.Location = New System.Drawing.Point(271, 45)
        Me.Names1List.Name = "Names1List"
        Me.Names1List.Size = New System.Drawing.Size(168, 382)
        Me.Names1List.TabIndex = 14
        Me.Names1List.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveButton, Me.Cancel_Button, Me.RestoreSeparator, Me.ArchivesButton, Me.PrintScreenButton})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.ShowItemToolTips = False
        Me.ToolStrip1.Size = New System.Drawing.Size(698, 25)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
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
        'RestoreSeparator
        '
        Me.RestoreSeparator.Name = "RestoreSeparator"
        Me.RestoreSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'ArchivesButton
        '
        Me.ArchivesButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ArchivesButton.Image = CType(resources.GetObject("ArchivesButton.Image"), System.Drawing.Image)
        Me.ArchivesButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ArchivesButton.Name = "ArchivesButton"
        Me.ArchivesButton.Size = New System.Drawing.Size(52, 22)
        Me.ArchivesButton.Text = "Archives"
        '
        'PrintScreenButton
        '
        Me.PrintScreenButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PrintScreenButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintScreenButton.Image = CType(resources.GetObject("PrintScreenButton.Image"), System.Drawing.Image)
        Me.PrintScreenButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintScreenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintScreenButton.Name = "PrintScreenButton"
        Me.PrintScreenButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintScreenButton.ToolTipText = "Print Screen"
        '
        'ItemsList
        '
        Me.ItemsList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ItemsList.FormattingEnabled = True
        Me.ItemsList.IntegralHeight = False
        Me.ItemsList.Location = New System.Drawing.Point(10, 76)
        Me.ItemsList.Name = "ItemsList"
        Me.ItemsList.Size = New System.Drawing.Size(245, 267)
        Me.ItemsList.TabIndex = 0
        Me.ItemsList.TabStop = False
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
        Me.AdminList.Text = "ToolStrip3"
        '
        'EditNames1
        '
        Me.EditNames1.AutoSize = True
        Me.EditNames1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditNames1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.EditNames1.Location = New System.Drawing.Point(410, 29)
        Me.EditNames1.Name = "EditNames1"
        Me.EditNames1.Size = New System.Drawing.Size(25, 13)
        Me.EditNames1.TabIndex = 58
        Me.EditNames1.Text = "Edit"
        '
        'EditNames2
        '
        Me.EditNames2.AutoSize = True
        Me.EditNames2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditNames2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.EditNames2.Location = New System.Drawing.Point(589, 29)
        Me.EditNames2.Name = "EditNames2"
        Me.EditNames2.Size = New System.Drawing.Size(25, 13)
        Me.EditNames2.TabIndex = 59
        Me.EditNames2.Text = "Edit"
        '
        'RemoveName1Button
        '
        Me.RemoveName1Button.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveName1Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveName1Button.Location = New System.Drawing.Point(271, 433)
        Me.RemoveName1Button.Name = "RemoveName1Button"
        Me.RemoveName1Button.Size = New System.Drawing.Size(55, 22)
        Me.RemoveName1Button.TabIndex = 60
        Me.RemoveName1Button.TabStop = False
        Me.RemoveName1Button.Text = "Remove"
        Me.RemoveName1Button.UseVisualStyleBackColor = False
        '
        'RemoveAllNames1Button
        '
        Me.RemoveAllNames1Button.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveAllNames1Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveAllNames1Button.Location = New System.Drawing.Point(363, 433)
        Me.RemoveAllNames1Button.Name = "RemoveAllNames1Button"
        Me.RemoveAllNames1Button.Size = New System.Drawing.Size(76, 22)
        Me.RemoveAllNames1Button.TabIndex = 61
        Me.RemoveAllNames1Button.TabStop = False
        Me.RemoveAllNames1Button.Text = "Remove All"
        Me.RemoveAllNames1Button.UseVisualStyleBackColor = False
        '
        'RemoveName2Button
        '
        Me.RemoveName2Button.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveName2Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveName2Button.Location = New System.Drawing.Point(450, 433)
        Me.RemoveName2Button.Name = "RemoveName2Button"
        Me.RemoveName2Button.Size = New System.Drawing.Size(55, 22)
        Me.RemoveName2Button.TabIndex = 62
        Me.RemoveName2Button.TabStop = False
        Me.RemoveName2Button.Text = "Remove"
        Me.RemoveName2Button.UseVisualStyleBackColor = False
        '
        'RemoveAllNames2Button
        '
        Me.RemoveAllNames2Button.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveAllNames2Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveAllNames2Button.Location = New System.Drawing.Point(542, 433)
        Me.RemoveAllNames2Button.Name = "RemoveAllNames2Button"
        Me.RemoveAllNames2Button.Size = New System.Drawing.Size(76, 22)
        Me.RemoveAllNames2Button.TabIndex = 63
        Me.RemoveAllNames2Button.TabStop = False
        Me.RemoveAllNames2Button.Text = "Remove All"
        Me.RemoveAllNames2Button.UseVisualStyleBackColor = False
        '
        'WindowMembership
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 493)
        Me.ControlBox = False
        Me.Controls.Add(Me.WinTabPages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WindowMembership"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Membership"
        Me.WinTabPages.ResumeLayout(False)
        Me.ReportsPage.ResumeLayout(False)
        Me.ReportsPage.PerformLayout()
        Me.ItemsPage.ResumeLayout(False)
        Me.ItemsPage.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.AdminPage.ResumeLayout(False)
        Me.AdminPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WinTabPages As System.Windows.Forms.TabControl
    Friend WithEvents ReportsPage As System.Windows.Forms.TabPage
    Friend WithEvents ReportsList3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ReportsList2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ReportsList1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ItemsPage As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cancel_Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents ItemsList As CalsaTor.OrderedListBox
    Friend WithEvents AdminPage As System.Windows.Forms.TabPage
    Friend WithEvents AdminList As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintScreenButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Names1Label As System.Windows.Forms.Label
    Friend WithEvents Names1List As CalsaTor.OrderedListBox
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend WithEvents ItemName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ArchivesButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CategoriesList As System.Windows.Forms.ComboBox
    Friend WithEvents SelectCategoryList As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RestoreSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Names2Label As System.Windows.Forms.Label
    Friend WithEvents Names2List As CalsaTor.OrderedListBox
    Friend WithEvents EditCategoryList As System.Windows.Forms.Label
    Friend WithEvents EditNames2 As System.Windows.Forms.Label
    Friend WithEvents EditNames1 As System.Windows.Forms.Label
    Friend WithEvents RemoveName1Button As System.Windows.Forms.Button
    Friend WithEvents RemoveAllNames1Button As System.Windows.Forms.Button
    Friend WithEvents RemoveName2Button As System.Windows.Forms.Button
    Friend WithEvents RemoveAllNames2Button As System.Windows.Forms.Button
End Class
