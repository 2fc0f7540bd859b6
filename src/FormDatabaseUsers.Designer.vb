<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDatabaseUsers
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDatabaseUsers))
        Me.ControlMenu = New System.Windows.Forms.ToolStrip()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.Cancel_Button = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseButton = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UserIDName = New System.Windows.Forms.TextBox()
        Me.UserRealName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FullAccess = New System.Windows.Forms.CheckBox()
        Me.LimitedAccessFrame = New System.Windows.Forms.Panel()
        Me.EditTransactions = New System.Windows.Forms.CheckBox()
        Me.ViewTransactions = New System.Windows.Forms.CheckBox()
        Me.EditHouseholdsFrame = New System.Windows.Forms.Panel()
        Me.EditGroupsVolunteering = New System.Windows.Forms.CheckBox()
        Me.EditRE = New System.Windows.Forms.CheckBox()
        Me.EditMembership = New System.Windows.Forms.CheckBox()
        Me.EditGeneral = New System.Windows.Forms.CheckBox()
        Me.ViewHouseholds = New System.Windows.Forms.CheckBox()
        Me.DatabaseUserFrame = New System.Windows.Forms.Panel()
        Me.OSVersion = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ResendButton = New System.Windows.Forms.Button()
        Me.ClientVersion = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LastSignIn = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AdminAccess = New System.Windows.Forms.CheckBox()
        Me.DatabaseUsersList = New CalsaTor.OrderedListBox()
        Me.ControlMenu.SuspendLayout()
        Me.LimitedAccessFrame.SuspendLayout()
        Me.EditHouseholdsFrame.SuspendLayout()
        Me.DatabaseUserFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'ControlMenu
        '
        Me.ControlMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ControlMenu.GripMargin = New System.Windows.Forms.Padding(1)
        Me.ControlMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ControlMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveButton, Me.Cancel_Button, Me.ToolStripSeparator1, Me.CloseButton})
        Me.ControlMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ControlMenu.Location = New System.Drawing.Point(0, 0)
        Me.ControlMenu.Name = "ControlMenu"
        Me.ControlMenu.ShowItemToolTips = False
        Me.ControlMenu.Size = New System.Drawing.Size(405, 25)
        Me.ControlMenu.TabIndex = 13
        Me.ControlMenu.Text = "ToolStrip1"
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(0, 250)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Username"
        '
        'UserIDName
        '
        Me.UserIDName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.UserIDName.Location = New System.Drawing.Point(3, 266)
        Me.UserIDName.Name = "UserIDName"
        Me.UserIDName.Size = New System.Drawing.Size(178, 20)
        Me.UserIDName.TabIndex = 1
        Me.UserIDName.Tag = "Username"
        '
        'UserRealName
        '
        Me.UserRealName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.UserRealName.Location = New System.Drawing.Point(3, 309)
        Me.UserRealName.Name = "UserRealName"
        Me.UserRealName.Size = New System.Drawing.Size(178, 20)
        Me.UserRealName.TabIndex = 2
        Me.UserRealName.Tag = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(0, 293)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(199, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Access"
        '
        'FullAccess
        '
        Me.FullAccess.AutoSize = True
        Me.FullAccess.BackColor = System.Drawing.Color.Transparent
        Me.FullAccess.Location = New System.Drawing.Point(205, 44)
        Me.FullAccess.Name = "FullAccess"
        Me.FullAccess.Size = New System.Drawing.Size(157, 17)
        Me.FullAccess.TabIndex = 20
        Me.FullAccess.TabStop = False
        Me.FullAccess.Text = "View and edit all information"
        Me.FullAccess.UseVisualStyleBackColor = False
        '
        'LimitedAccessFrame
        '
        Me.LimitedAccessFrame.Controls.Add(Me.EditTransactions)
        Me.LimitedAccessFrame.Controls.Add(Me.ViewTransactions)
        Me.LimitedAccessFrame.Controls.Add(Me.EditHouseholdsFrame)
        Me.LimitedAccessFrame.Controls.Add(Me.ViewHouseholds)
        Me.LimitedAccessFrame.Location = New System.Drawing.Point(205, 65)
        Me.LimitedAccessFrame.Name = "LimitedAccessFrame"
        Me.LimitedAccessFrame.Size = New System.Drawing.Size(182, 166)
        Me.LimitedAccessFrame.TabIndex = 21
        '
        'EditTransactions
        '
        Me.EditTransactions.AutoSize = True
        Me.EditTransactions.BackColor = System.Drawing.Color.Transparent
        Me.EditTransactions.Location = New System.Drawing.Point(21, 135)
        Me.EditTransactions.Name = "EditTransactions"
        Me.EditTransactions.Size = New System.Drawing.Size(149, 17)
        Me.EditTransactions.TabIndex = 23
        Me.EditTransactions.TabStop = False
        Me.EditTransactions.Text = "Edit financial contributions"
        Me.EditTransactions.UseVisualStyleBackColor = False
        '
        'ViewTransactions
        '
        Me.ViewTransactions.AutoSize = True
        Me.ViewTransactions.BackColor = System.Drawing.Color.Transparent
        Me.ViewTransactions.Location = New System.Drawing.Point(1, 114)
        Me.ViewTransactions.Name = "ViewTransactions"
        Me.ViewTransactions.Size = New System.Drawing.Size(154, 17)
        Me.ViewTransactions.TabIndex = 23
        Me.ViewTransactions.TabStop = False
        Me.ViewTransactions.Text = "View financial contributions"
        Me.ViewTransactions.UseVisualStyleBackColor = False
        '
        'EditHouseholdsFrame
        '
        Me.EditHouseholdsFrame.BackColor = System.Drawing.Color.Transparent
        Me.EditHouseholdsFrame.Controls.Add(Me.EditGroupsVolunteering)
        Me.EditHouseholdsFrame.Controls.Add(Me.EditRE)
        Me.EditHouseholdsFrame.Controls.Add(Me.EditMembership)
        Me.EditHouseholdsFrame.Controls.Add(Me.EditGeneral)
        Me.EditHouseholdsFrame.Location = New System.Drawing.Point(18, 24)
        Me.EditHouseholdsFrame.Name = "EditHouseholdsFrame"
        Me.EditHouseholdsFrame.Size = New System.Drawing.Size(160, 84)
        Me.EditHouseholdsFrame.TabIndex = 22
        '
        'EditGroupsVolunteering
        '
        Me.EditGroupsVolunteering.AutoSize = True
        Me.EditGroupsVolunteering.BackColor = System.Drawing.Color.Transparent
        Me.EditGroupsVolunteering.Location = New System.Drawing.Point(3, 44)
        Me.EditGroupsVolunteering.Name = "EditGroupsVolunteering"
        Me.EditGroupsVolunteering.Size = New System.Drawing.Size(142, 17)
        Me.EditGroupsVolunteering.TabIndex = 26
        Me.EditGroupsVolunteering.TabStop = False
        Me.EditGroupsVolunteering.Text = "Edit groups/volunteering"
        Me.EditGroupsVolunteering.UseVisualStyleBackColor = False
        '
        'EditRE
        '
        Me.EditRE.AutoSize = True
        Me.EditRE.BackColor = System.Drawing.Color.Transparent
        Me.EditRE.Location = New System.Drawing.Point(3, 66)
        Me.EditRE.Name = "EditRE"
        Me.EditRE.Size = New System.Drawing.Size(116, 17)
        Me.EditRE.TabIndex = 25
        Me.EditRE.TabStop = False
        Me.EditRE.Text = "Edit RE information"
        Me.EditRE.UseVisualStyleBackColor = False
        '
        'EditMembership
        '
        Me.EditMembership.AutoSize = True
        Me.EditMembership.BackColor = System.Drawing.Color.Transparent
        Me.EditMembership.Location = New System.Drawing.Point(3, 22)
        Me.EditMembership.Name = "EditMembership"
        Me.EditMembership.Size = New System.Drawing.Size(157, 17)
        Me.EditMembership.TabIndex = 24
        Me.EditMembership.TabStop = False
        Me.EditMembership.Text = "Edit membership information"
        Me.EditMembership.UseVisualStyleBackColor = False
        '
        'EditGeneral
        '
        Me.EditGeneral.AutoSize = True
        Me.EditGeneral.BackColor = System.Drawing.Color.Transparent
        Me.EditGeneral.Location = New System.Drawing.Point(3, 0)
        Me.EditGeneral.Name = "EditGeneral"
        Me.EditGeneral.Size = New System.Drawing.Size(136, 17)
        Me.EditGeneral.TabIndex = 23
        Me.EditGeneral.TabStop = False
        Me.EditGeneral.Text = "Edit general information"
        Me.EditGeneral.UseVisualStyleBackColor = False
        '
        'ViewHouseholds
        '
        Me.ViewHouseholds.AutoSize = True
        Me.ViewHouseholds.BackColor = System.Drawing.Color.Transparent
        Me.ViewHouseholds.Location = New System.Drawing.Point(0, 3)
        Me.ViewHouseholds.Name = "ViewHouseholds"
        Me.ViewHouseholds.Size = New System.Drawing.Size(139, 17)
        Me.ViewHouseholds.TabIndex = 22
        Me.ViewHouseholds.TabStop = False
        Me.ViewHouseholds.Text = "View household records"
        Me.ViewHouseholds.UseVisualStyleBackColor = False
        '
        'DatabaseUserFrame
        '
        Me.DatabaseUserFrame.BackColor = System.Drawing.Color.Transparent
        Me.DatabaseUserFrame.Controls.Add(Me.OSVersion)
        Me.DatabaseUserFrame.Controls.Add(Me.Label7)
        Me.DatabaseUserFrame.Controls.Add(Me.ResendButton)
        Me.DatabaseUserFrame.Controls.Add(Me.ClientVersion)
        Me.DatabaseUserFrame.Controls.Add(Me.Label5)
        Me.DatabaseUserFrame.Controls.Add(Me.LastSignIn)
        Me.DatabaseUserFrame.Controls.Add(Me.Label6)
        Me.DatabaseUserFrame.Controls.Add(Me.ResetButton)
        Me.DatabaseUserFrame.Controls.Add(Me.RemoveButton)
        Me.DatabaseUserFrame.Controls.Add(Me.AddButton)
        Me.DatabaseUserFrame.Controls.Add(Me.Email)
        Me.DatabaseUserFrame.Controls.Add(Me.Label4)
        Me.DatabaseUserFrame.Controls.Add(Me.AdminAccess)
        Me.DatabaseUserFrame.Controls.Add(Me.Label1)
        Me.DatabaseUserFrame.Controls.Add(Me.LimitedAccessFrame)
        Me.DatabaseUserFrame.Controls.Add(Me.UserIDName)
        Me.DatabaseUserFrame.Controls.Add(Me.FullAccess)
        Me.DatabaseUserFrame.Controls.Add(Me.UserRealName)
        Me.DatabaseUserFrame.Controls.Add(Me.Label3)
        Me.DatabaseUserFrame.Controls.Add(Me.Label2)
        Me.DatabaseUserFrame.Location = New System.Drawing.Point(12, 28)
        Me.DatabaseUserFrame.Name = "DatabaseUserFrame"
        Me.DatabaseUserFrame.Size = New System.Drawing.Size(387, 376)
        Me.DatabaseUserFrame.TabIndex = 22
        '
        'OSVersion
        '
        Me.OSVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OSVersion.Location = New System.Drawing.Point(202, 348)
        Me.OSVersion.Name = "OSVersion"
        Me.OSVersion.ReadOnly = True
        Me.OSVersion.Size = New System.Drawing.Size(178, 20)
        Me.OSVersion.TabIndex = 37
        Me.OSVersion.TabStop = False
        Me.OSVersion.Tag = "Email Address"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(199, 332)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "OS Version"
        '
        'ResendButton
        '
        Me.ResendButton.BackColor = System.Drawing.SystemColors.Control
        Me.ResendButton.Location = New System.Drawing.Point(325, 243)
        Me.ResendButton.Name = "ResendButton"
        Me.ResendButton.Size = New System.Drawing.Size(55, 22)
        Me.ResendButton.TabIndex = 36
        Me.ResendButton.TabStop = False
        Me.ResendButton.Text = "Resend"
        Me.ResendButton.UseVisualStyleBackColor = False
        '
        'ClientVersion
        '
        Me.ClientVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientVersion.Location = New System.Drawing.Point(202, 309)
        Me.ClientVersion.Name = "ClientVersion"
        Me.ClientVersion.ReadOnly = True
        Me.ClientVersion.Size = New System.Drawing.Size(178, 20)
        Me.ClientVersion.TabIndex = 33
        Me.ClientVersion.TabStop = False
        Me.ClientVersion.Tag = "Email Address"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(199, 293)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Client Version"
        '
        'LastSignIn
        '
        Me.LastSignIn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LastSignIn.Location = New System.Drawing.Point(202, 266)
        Me.LastSignIn.Name = "LastSignIn"
        Me.LastSignIn.ReadOnly = True
        Me.LastSignIn.Size = New System.Drawing.Size(178, 20)
        Me.LastSignIn.TabIndex = 32
        Me.LastSignIn.TabStop = False
        Me.LastSignIn.Tag = "Name"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(199, 250)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "Last SignIn"
        '
        'ResetButton
        '
        Me.ResetButton.BackColor = System.Drawing.SystemColors.Control
        Me.ResetButton.Location = New System.Drawing.Point(126, 218)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(55, 22)
        Me.ResetButton.TabIndex = 31
        Me.ResetButton.TabStop = False
        Me.ResetButton.Text = "Reset"
        Me.ResetButton.UseVisualStyleBackColor = False
        '
        'RemoveButton
        '
        Me.RemoveButton.BackColor = System.Drawing.SystemColors.Control
        Me.RemoveButton.Location = New System.Drawing.Point(63, 218)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(55, 22)
        Me.RemoveButton.TabIndex = 30
        Me.RemoveButton.TabStop = False
        Me.RemoveButton.Text = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = False
        '
        'AddButton
        '
        Me.AddButton.BackColor = System.Drawing.SystemColors.Control
        Me.AddButton.Location = New System.Drawing.Point(0, 218)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(55, 22)
        Me.AddButton.TabIndex = 29
        Me.AddButton.TabStop = False
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = False
        '
        'Email
        '
        Me.Email.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Email.Location = New System.Drawing.Point(3, 348)
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(178, 20)
        Me.Email.TabIndex = 3
        Me.Email.Tag = "Email Address"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(0, 332)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Email Address"
        '
        'AdminAccess
        '
        Me.AdminAccess.AutoSize = True
        Me.AdminAccess.BackColor = System.Drawing.Color.Transparent
        Me.AdminAccess.Location = New System.Drawing.Point(205, 21)
        Me.AdminAccess.Name = "AdminAccess"
        Me.AdminAccess.Size = New System.Drawing.Size(86, 17)
        Me.AdminAccess.TabIndex = 22
        Me.AdminAccess.TabStop = False
        Me.AdminAccess.Text = "Administrator"
        Me.AdminAccess.UseVisualStyleBackColor = False
        '
        'DatabaseUsersList
        '
        Me.DatabaseUsersList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DatabaseUsersList.FormattingEnabled = True
        Me.DatabaseUsersList.Location = New System.Drawing.Point(12, 28)
        Me.DatabaseUsersList.Name = "DatabaseUsersList"
        Me.DatabaseUsersList.Size = New System.Drawing.Size(181, 212)
        Me.DatabaseUsersList.TabIndex = 24
        Me.DatabaseUsersList.TabStop = False
        '
        'FormDatabaseUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.Text = "FormDatabaseUsers"
        Me.ClientSize = New System.Drawing.Size(405, 416)
        Me.ControlBox = False
        Me.Controls.Add(Me.DatabaseUsersList)
        Me.Controls.Add(Me.DatabaseUserFrame)
        Me.Controls.Add(Me.ControlMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDatabaseUsers"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ControlMenu.ResumeLayout(False)
        Me.ControlMenu.PerformLayout()
        Me.LimitedAccessFrame.ResumeLayout(False)
        Me.LimitedAccessFrame.PerformLayout()
        Me.EditHouseholdsFrame.ResumeLayout(False)
        Me.EditHouseholdsFrame.PerformLayout()
        Me.DatabaseUserFrame.ResumeLayout(False)
        Me.DatabaseUserFrame.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ControlMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Cancel_Button As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UserIDName As System.Windows.Forms.TextBox
    Friend WithEvents UserRealName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FullAccess As System.Windows.Forms.CheckBox
    Friend WithEvents LimitedAccessFrame As System.Windows.Forms.Panel
    Friend WithEvents EditTransactions As System.Windows.Forms.CheckBox
    Friend WithEvents ViewTransactions As System.Windows.Forms.CheckBox
    Friend WithEvents EditHouseholdsFrame As System.Windows.Forms.Panel
    Friend WithEvents EditRE As System.Windows.Forms.CheckBox
    Friend WithEvents EditMembership As System.Windows.Forms.CheckBox
    Friend WithEvents EditGeneral As System.Windows.Forms.CheckBox
    Friend WithEvents ViewHouseholds As System.Windows.Forms.CheckBox
    Friend WithEvents DatabaseUserFrame As System.Windows.Forms.Panel
    Friend WithEvents AdminAccess As System.Windows.Forms.CheckBox
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DatabaseUsersList As CalsaTor.OrderedListBox
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents ClientVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LastSignIn As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ResendButton As System.Windows.Forms.Button
    Friend WithEvents EditGroupsVolunteering As System.Windows.Forms.CheckBox
    Friend WithEvents OSVersion As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
