<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindowSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WindowSettings))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.OrgShortName = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.OrgTaxIDNumber = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OrgContact = New System.Windows.Forms.TextBox()
        Me.Org_Email = New System.Windows.Forms.TextBox()
        Me.OrgPhone = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OrgAddress = New System.Windows.Forms.TextBox()
        Me.OrgName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FirstMonth = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.MinPledge = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MinUnpaid = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BDPercFee = New System.Windows.Forms.TextBox()
        Me.BDTransFee = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CCTransFee = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CCPercFee = New System.Windows.Forms.TextBox()
        Me.SMTPEmailFrame = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.SMTPTimeout = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ReplyTo = New System.Windows.Forms.TextBox()
        Me.UseSSL = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.SMTPServer = New System.Windows.Forms.TextBox()
        Me.SMTPAuthFrame = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.SMTPUserID = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.SMTPPassword = New System.Windows.Forms.TextBox()
        Me.SMTPAuthReqd = New System.Windows.Forms.CheckBox()
        Me.SenderName = New System.Windows.Forms.TextBox()
        Me.SenderEmail = New System.Windows.Forms.TextBox()
        Me.SMTPPort = New System.Windows.Forms.TextBox()
        Me.EnableEmail = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SettingsPages = New System.Windows.Forms.TabControl()
        Me.AccountPage = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.DocumentsFolderPath = New System.Windows.Forms.TextBox()
        Me.ChangeDocumentsFolderButton = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ChangePasswordButton = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.AccountUsername = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.AccessList = New System.Windows.Forms.ListBox()
        Me.EmailPage = New System.Windows.Forms.TabPage()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.EmailSaveButton = New System.Windows.Forms.ToolStripButton()
        Me.EmailCancelButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.EmailTestButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintScreenButton2 = New System.Windows.Forms.ToolStripButton()
        Me.AdminPage = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CCInfo = New System.Windows.Forms.Panel()
        Me.CCLastSync = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CCResync = New System.Windows.Forms.Button()
        Me.CCDefaultList = New System.Windows.Forms.Button()
        Me.CCAPIKey = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CCPassword = New System.Windows.Forms.TextBox()
        Me.CCUsername = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CCEnabled = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BackupEnabled = New System.Windows.Forms.CheckBox()
        Me.ControlMenu = New System.Windows.Forms.ToolStrip()
        Me.AdminSaveButton = New System.Windows.Forms.ToolStripButton()
        Me.AdminCancelButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DatabaseUsersButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintScreenButton3 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SMTPEmailFrame.SuspendLayout()
        Me.SMTPAuthFrame.SuspendLayout()
        Me.SettingsPages.SuspendLayout()
        Me.AccountPage.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.EmailPage.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.AdminPage.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.CCInfo.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.ControlMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.OrgShortName)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.OrgTaxIDNumber)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.OrgContact)
        Me.GroupBox1.Controls.Add(Me.Org_Email)
        Me.GroupBox1.Controls.Add(Me.OrgPhone)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.OrgAddress)
        Me.GroupBox1.Controls.Add(Me.OrgName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 31)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(620, 141)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "CONGREGATION"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(323, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(63, 13)
        Me.Label36.TabIndex = 13
        Me.Label36.Text = "Short Name"
        '
        'OrgShortName
        '
        Me.OrgShortName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgShortName.Location = New System.Drawing.Point(326, 32)
        Me.OrgShortName.Name = "OrgShortName"
        Me.OrgShortName.Size = New System.Drawing.Size(118, 20)
        Me.OrgShortName.TabIndex = 2
        Me.OrgShortName.Tag = "Phone Number"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(323, 94)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(117, 13)
        Me.Label35.TabIndex = 11
        Me.Label35.Text = "Federal Tax ID Number"
        '
        'OrgTaxIDNumber
        '
        Me.OrgTaxIDNumber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgTaxIDNumber.Location = New System.Drawing.Point(326, 110)
        Me.OrgTaxIDNumber.Name = "OrgTaxIDNumber"
        Me.OrgTaxIDNumber.Size = New System.Drawing.Size(117, 20)
        Me.OrgTaxIDNumber.TabIndex = 7
        Me.OrgTaxIDNumber.Tag = "Phone Number"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(446, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Contact Name"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(446, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Email Address"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(323, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Phone Number"
        '
        'OrgContact
        '
        Me.OrgContact.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgContact.Location = New System.Drawing.Point(449, 32)
        Me.OrgContact.Name = "OrgContact"
        Me.OrgContact.Size = New System.Drawing.Size(165, 20)
        Me.OrgContact.TabIndex = 3
        Me.OrgContact.Tag = "Contact Name"
        '
        'Org_Email
        '
        Me.Org_Email.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Org_Email.Location = New System.Drawing.Point(449, 71)
        Me.Org_Email.Name = "Org_Email"
        Me.Org_Email.Size = New System.Drawing.Size(165, 20)
        Me.Org_Email.TabIndex = 6
        Me.Org_Email.Tag = "Email Address"
        '
        'OrgPhone
        '
        Me.OrgPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgPhone.Location = New System.Drawing.Point(326, 71)
        Me.OrgPhone.Name = "OrgPhone"
        Me.OrgPhone.Size = New System.Drawing.Size(118, 20)
        Me.OrgPhone.TabIndex = 5
        Me.OrgPhone.Tag = "Phone Number"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(6, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Address"
        '
        'OrgAddress
        '
        Me.OrgAddress.AcceptsReturn = True
        Me.OrgAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgAddress.Location = New System.Drawing.Point(9, 71)
        Me.OrgAddress.Multiline = True
        Me.OrgAddress.Name = "OrgAddress"
        Me.OrgAddress.Size = New System.Drawing.Size(311, 59)
        Me.OrgAddress.TabIndex = 4
        '
        'OrgName
        '
        Me.OrgName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgName.Location = New System.Drawing.Point(9, 32)
        Me.OrgName.Name = "OrgName"
        Me.OrgName.Size = New System.Drawing.Size(311, 20)
        Me.OrgName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Full Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.FirstMonth)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 176)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(135, 100)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "FISCAL YEAR"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(6, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "First month of fiscal year"
        '
        'FirstMonth
        '
        Me.FirstMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FirstMonth.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FirstMonth.FormattingEnabled = True
        Me.FirstMonth.Location = New System.Drawing.Point(9, 32)
        Me.FirstMonth.Name = "FirstMonth"
        Me.FirstMonth.Size = New System.Drawing.Size(117, 21)
        Me.FirstMonth.TabIndex = 7
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.MinPledge)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.MinUnpaid)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(144, 176)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(135, 100)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "PLEDGES"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(9, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "$"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(9, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "$"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(6, 55)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Minimum unpaid pledge"
        '
        'MinPledge
        '
        Me.MinPledge.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MinPledge.Location = New System.Drawing.Point(28, 32)
        Me.MinPledge.Name = "MinPledge"
        Me.MinPledge.Size = New System.Drawing.Size(84, 20)
        Me.MinPledge.TabIndex = 8
        Me.MinPledge.Tag = "Minimum Pledge"
        Me.MinPledge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(6, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Minimum pledge/member"
        '
        'MinUnpaid
        '
        Me.MinUnpaid.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MinUnpaid.Location = New System.Drawing.Point(28, 70)
        Me.MinUnpaid.Name = "MinUnpaid"
        Me.MinUnpaid.Size = New System.Drawing.Size(84, 20)
        Me.MinUnpaid.TabIndex = 9
        Me.MinUnpaid.Tag = "Minimum Unpaid Pledge"
        Me.MinUnpaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.BDPercFee)
        Me.GroupBox4.Controls.Add(Me.BDTransFee)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 282)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(107, 100)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "BANK DEBITS"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(81, 73)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(15, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "%"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(11, 54)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 13)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "Percentage fee"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(11, 35)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "$"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(6, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Transaction fee"
        '
        'BDPercFee
        '
        Me.BDPercFee.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BDPercFee.Location = New System.Drawing.Point(14, 70)
        Me.BDPercFee.Name = "BDPercFee"
        Me.BDPercFee.Size = New System.Drawing.Size(61, 20)
        Me.BDPercFee.TabIndex = 11
        Me.BDPercFee.Tag = "Bank Debit Percentage Fee"
        Me.BDPercFee.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BDTransFee
        '
        Me.BDTransFee.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BDTransFee.Location = New System.Drawing.Point(30, 32)
        Me.BDTransFee.Name = "BDTransFee"
        Me.BDTransFee.Size = New System.Drawing.Size(66, 20)
        Me.BDTransFee.TabIndex = 10
        Me.BDTransFee.Tag = "Bank Debit Transaction Fee"
        Me.BDTransFee.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.CCTransFee)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.CCPercFee)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(116, 282)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(107, 100)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "CREDIT CARDS"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(81, 74)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(15, 13)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "%"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(6, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(81, 13)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Transaction fee"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(11, 54)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 13)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Percentage fee"
        '
        'CCTransFee
        '
        Me.CCTransFee.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CCTransFee.Location = New System.Drawing.Point(30, 32)
        Me.CCTransFee.Name = "CCTransFee"
        Me.CCTransFee.Size = New System.Drawing.Size(66, 20)
        Me.CCTransFee.TabIndex = 12
        Me.CCTransFee.Tag = "Credit Card Transaction Fee"
        Me.CCTransFee.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(11, 35)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(13, 13)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "$"
        '
        'CCPercFee
        '
        Me.CCPercFee.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CCPercFee.Location = New System.Drawing.Point(14, 70)
        Me.CCPercFee.Name = "CCPercFee"
        Me.CCPercFee.Size = New System.Drawing.Size(61, 20)
        Me.CCPercFee.TabIndex = 13
        Me.CCPercFee.Tag = "Credit Card Percentage Fee"
        Me.CCPercFee.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SMTPEmailFrame
        '
        Me.SMTPEmailFrame.BackColor = System.Drawing.Color.Transparent
        Me.SMTPEmailFrame.Controls.Add(Me.Label27)
        Me.SMTPEmailFrame.Controls.Add(Me.SMTPTimeout)
        Me.SMTPEmailFrame.Controls.Add(Me.Label26)
        Me.SMTPEmailFrame.Controls.Add(Me.ReplyTo)
        Me.SMTPEmailFrame.Controls.Add(Me.UseSSL)
        Me.SMTPEmailFrame.Controls.Add(Me.Label25)
        Me.SMTPEmailFrame.Controls.Add(Me.Label23)
        Me.SMTPEmailFrame.Controls.Add(Me.Label22)
        Me.SMTPEmailFrame.Controls.Add(Me.Label21)
        Me.SMTPEmailFrame.Controls.Add(Me.SMTPServer)
        Me.SMTPEmailFrame.Controls.Add(Me.SMTPAuthFrame)
        Me.SMTPEmailFrame.Controls.Add(Me.SMTPAuthReqd)
        Me.SMTPEmailFrame.Controls.Add(Me.SenderName)
        Me.SMTPEmailFrame.Controls.Add(Me.SenderEmail)
        Me.SMTPEmailFrame.Controls.Add(Me.SMTPPort)
        Me.SMTPEmailFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTPEmailFrame.Location = New System.Drawing.Point(8, 54)
        Me.SMTPEmailFrame.Name = "SMTPEmailFrame"
        Me.SMTPEmailFrame.Size = New System.Drawing.Size(387, 157)
        Me.SMTPEmailFrame.TabIndex = 0
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(233, 118)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(94, 13)
        Me.Label27.TabIndex = 27
        Me.Label27.Text = "Timeout (seconds)"
        Me.ToolTip1.SetToolTip(Me.Label27, "minutes")
        '
        'SMTPTimeout
        '
        Me.SMTPTimeout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SMTPTimeout.Location = New System.Drawing.Point(235, 134)
        Me.SMTPTimeout.Name = "SMTPTimeout"
        Me.SMTPTimeout.Size = New System.Drawing.Size(46, 20)
        Me.SMTPTimeout.TabIndex = 21
        Me.SMTPTimeout.Tag = "Timeout"
        Me.ToolTip1.SetToolTip(Me.SMTPTimeout, "Typical SMTP Ports:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "25 - No authentication" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "587 - Authentication required" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "465" & _
        " - Authentication and use SSL")
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(3, 118)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(226, 13)
        Me.Label26.TabIndex = 25
        Me.Label26.Text = "Reply-To Email Address (if not sender address)"
        '
        'ReplyTo
        '
        Me.ReplyTo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ReplyTo.Location = New System.Drawing.Point(6, 134)
        Me.ReplyTo.Name = "ReplyTo"
        Me.ReplyTo.Size = New System.Drawing.Size(217, 20)
        Me.ReplyTo.TabIndex = 18
        Me.ReplyTo.Tag = "Reply-To Email Address"
        Me.ReplyTo.WordWrap = False
        '
        'UseSSL
        '
        Me.UseSSL.AutoSize = True
        Me.UseSSL.BackColor = System.Drawing.Color.Transparent
        Me.UseSSL.Location = New System.Drawing.Point(236, 21)
        Me.UseSSL.Name = "UseSSL"
        Me.UseSSL.Size = New System.Drawing.Size(116, 17)
        Me.UseSSL.TabIndex = 23
        Me.UseSSL.TabStop = False
        Me.UseSSL.Text = "Secure connection"
        Me.UseSSL.UseVisualStyleBackColor = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(174, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(26, 13)
        Me.Label25.TabIndex = 22
        Me.Label25.Text = "Port"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(3, 78)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 13)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Sender Email Address"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(3, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 13)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Sender Name"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(3, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(71, 13)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "SMTP Server"
        '
        'SMTPServer
        '
        Me.SMTPServer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SMTPServer.Location = New System.Drawing.Point(6, 16)
        Me.SMTPServer.Name = "SMTPServer"
        Me.SMTPServer.Size = New System.Drawing.Size(165, 20)
        Me.SMTPServer.TabIndex = 0
        Me.SMTPServer.Tag = "SMTP Server"
        '
        'SMTPAuthFrame
        '
        Me.SMTPAuthFrame.BackColor = System.Drawing.Color.Transparent
        Me.SMTPAuthFrame.Controls.Add(Me.Label19)
        Me.SMTPAuthFrame.Controls.Add(Me.SMTPUserID)
        Me.SMTPAuthFrame.Controls.Add(Me.Label20)
        Me.SMTPAuthFrame.Controls.Add(Me.SMTPPassword)
        Me.SMTPAuthFrame.Location = New System.Drawing.Point(229, 39)
        Me.SMTPAuthFrame.Name = "SMTPAuthFrame"
        Me.SMTPAuthFrame.Size = New System.Drawing.Size(157, 80)
        Me.SMTPAuthFrame.TabIndex = 19
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(3, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(43, 13)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "User ID"
        '
        'SMTPUserID
        '
        Me.SMTPUserID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SMTPUserID.Location = New System.Drawing.Point(6, 17)
        Me.SMTPUserID.Name = "SMTPUserID"
        Me.SMTPUserID.Size = New System.Drawing.Size(141, 20)
        Me.SMTPUserID.TabIndex = 19
        Me.SMTPUserID.Tag = "User ID"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(3, 39)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 13)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "Password"
        '
        'SMTPPassword
        '
        Me.SMTPPassword.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SMTPPassword.Location = New System.Drawing.Point(6, 55)
        Me.SMTPPassword.Name = "SMTPPassword"
        Me.SMTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SMTPPassword.Size = New System.Drawing.Size(141, 20)
        Me.SMTPPassword.TabIndex = 20
        Me.SMTPPassword.Tag = "Password"
        '
        'SMTPAuthReqd
        '
        Me.SMTPAuthReqd.AutoSize = True
        Me.SMTPAuthReqd.BackColor = System.Drawing.Color.Transparent
        Me.SMTPAuthReqd.Location = New System.Drawing.Point(236, 3)
        Me.SMTPAuthReqd.Name = "SMTPAuthReqd"
        Me.SMTPAuthReqd.Size = New System.Drawing.Size(135, 17)
        Me.SMTPAuthReqd.TabIndex = 19
        Me.SMTPAuthReqd.TabStop = False
        Me.SMTPAuthReqd.Text = "Authentication required"
        Me.SMTPAuthReqd.UseVisualStyleBackColor = False
        '
        'SenderName
        '
        Me.SenderName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SenderName.Location = New System.Drawing.Point(6, 55)
        Me.SenderName.Name = "SenderName"
        Me.SenderName.Size = New System.Drawing.Size(217, 20)
        Me.SenderName.TabIndex = 16
        Me.SenderName.Tag = "Sender Name"
        '
        'SenderEmail
        '
        Me.SenderEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SenderEmail.Location = New System.Drawing.Point(6, 94)
        Me.SenderEmail.Name = "SenderEmail"
        Me.SenderEmail.Size = New System.Drawing.Size(217, 20)
        Me.SenderEmail.TabIndex = 17
        Me.SenderEmail.Tag = "Sender Email Address"
        '
        'SMTPPort
        '
        Me.SMTPPort.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SMTPPort.Location = New System.Drawing.Point(177, 16)
        Me.SMTPPort.Name = "SMTPPort"
        Me.SMTPPort.Size = New System.Drawing.Size(46, 20)
        Me.SMTPPort.TabIndex = 15
        Me.SMTPPort.Tag = "SMTP Port"
        Me.ToolTip1.SetToolTip(Me.SMTPPort, "Typical SMTP Ports:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "25 - No authentication" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "587 - Authentication required" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "465" & _
        " - Authentication and use SSL")
        '
        'EnableEmail
        '
        Me.EnableEmail.AutoSize = True
        Me.EnableEmail.BackColor = System.Drawing.Color.Transparent
        Me.EnableEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnableEmail.Location = New System.Drawing.Point(14, 28)
        Me.EnableEmail.Name = "EnableEmail"
        Me.EnableEmail.Size = New System.Drawing.Size(86, 17)
        Me.EnableEmail.TabIndex = 20
        Me.EnableEmail.TabStop = False
        Me.EnableEmail.Text = "Enable email"
        Me.EnableEmail.UseVisualStyleBackColor = False
        '
        'SettingsPages
        '
        Me.SettingsPages.Controls.Add(Me.AccountPage)
        Me.SettingsPages.Controls.Add(Me.EmailPage)
        Me.SettingsPages.Controls.Add(Me.AdminPage)
        Me.SettingsPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SettingsPages.Location = New System.Drawing.Point(0, 0)
        Me.SettingsPages.Name = "SettingsPages"
        Me.SettingsPages.SelectedIndex = 0
        Me.SettingsPages.Size = New System.Drawing.Size(634, 496)
        Me.SettingsPages.TabIndex = 14
        Me.SettingsPages.TabStop = False
        '
        'AccountPage
        '
        Me.AccountPage.BackColor = System.Drawing.Color.White
        Me.AccountPage.Controls.Add(Me.GroupBox10)
        Me.AccountPage.Controls.Add(Me.GroupBox9)
        Me.AccountPage.Location = New System.Drawing.Point(4, 22)
        Me.AccountPage.Margin = New System.Windows.Forms.Padding(0)
        Me.AccountPage.Name = "AccountPage"
        Me.AccountPage.Size = New System.Drawing.Size(626, 470)
        Me.AccountPage.TabIndex = 2
        Me.AccountPage.Text = "My Account"
        '
        'GroupBox10
        '
        Me.GroupBox10.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox10.Controls.Add(Me.DocumentsFolderPath)
        Me.GroupBox10.Controls.Add(Me.ChangeDocumentsFolderButton)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(8, 193)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(328, 104)
        Me.GroupBox10.TabIndex = 29
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "DOCUMENTS FOLDER"
        '
        'DocumentsFolderPath
        '
        Me.DocumentsFolderPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocumentsFolderPath.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DocumentsFolderPath.Location = New System.Drawing.Point(9, 19)
        Me.DocumentsFolderPath.Multiline = True
        Me.DocumentsFolderPath.Name = "DocumentsFolderPath"
        Me.DocumentsFolderPath.ReadOnly = True
        Me.DocumentsFolderPath.Size = New System.Drawing.Size(306, 46)
        Me.DocumentsFolderPath.TabIndex = 56
        '
        'ChangeDocumentsFolderButton
        '
        Me.ChangeDocumentsFolderButton.AutoSize = True
        Me.ChangeDocumentsFolderButton.BackColor = System.Drawing.SystemColors.Control
        Me.ChangeDocumentsFolderButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChangeDocumentsFolderButton.Location = New System.Drawing.Point(9, 71)
        Me.ChangeDocumentsFolderButton.Name = "ChangeDocumentsFolderButton"
        Me.ChangeDocumentsFolderButton.Size = New System.Drawing.Size(143, 23)
        Me.ChangeDocumentsFolderButton.TabIndex = 55
        Me.ChangeDocumentsFolderButton.TabStop = False
        Me.ChangeDocumentsFolderButton.Text = "Change Documents Folder"
        Me.ChangeDocumentsFolderButton.UseVisualStyleBackColor = False
        '
        'GroupBox9
        '
        Me.GroupBox9.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox9.Controls.Add(Me.ChangePasswordButton)
        Me.GroupBox9.Controls.Add(Me.Label34)
        Me.GroupBox9.Controls.Add(Me.AccountUsername)
        Me.GroupBox9.Controls.Add(Me.Label33)
        Me.GroupBox9.Controls.Add(Me.AccessList)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(328, 166)
        Me.GroupBox9.TabIndex = 28
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "USER"
        '
        'ChangePasswordButton
        '
        Me.ChangePasswordButton.AutoSize = True
        Me.ChangePasswordButton.BackColor = System.Drawing.SystemColors.Control
        Me.ChangePasswordButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChangePasswordButton.Location = New System.Drawing.Point(9, 58)
        Me.ChangePasswordButton.Name = "ChangePasswordButton"
        Me.ChangePasswordButton.Size = New System.Drawing.Size(103, 23)
        Me.ChangePasswordButton.TabIndex = 54
        Me.ChangePasswordButton.TabStop = False
        Me.ChangePasswordButton.Text = "Change Password"
        Me.ChangePasswordButton.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(134, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(94, 13)
        Me.Label34.TabIndex = 31
        Me.Label34.Text = "Access permission"
        '
        'AccountUsername
        '
        Me.AccountUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccountUsername.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AccountUsername.Location = New System.Drawing.Point(9, 32)
        Me.AccountUsername.Name = "AccountUsername"
        Me.AccountUsername.ReadOnly = True
        Me.AccountUsername.Size = New System.Drawing.Size(122, 20)
        Me.AccountUsername.TabIndex = 30
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(6, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(55, 13)
        Me.Label33.TabIndex = 29
        Me.Label33.Text = "Username"
        '
        'AccessList
        '
        Me.AccessList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AccessList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AccessList.FormatString = "d"
        Me.AccessList.FormattingEnabled = True
        Me.AccessList.Location = New System.Drawing.Point(137, 32)
        Me.AccessList.Name = "AccessList"
        Me.AccessList.Size = New System.Drawing.Size(178, 121)
        Me.AccessList.TabIndex = 24
        Me.AccessList.TabStop = False
        '
        'EmailPage
        '
        Me.EmailPage.BackColor = System.Drawing.Color.White
        Me.EmailPage.Controls.Add(Me.EnableEmail)
        Me.EmailPage.Controls.Add(Me.SMTPEmailFrame)
        Me.EmailPage.Controls.Add(Me.ToolStrip1)
        Me.EmailPage.Location = New System.Drawing.Point(4, 22)
        Me.EmailPage.Margin = New System.Windows.Forms.Padding(0)
        Me.EmailPage.Name = "EmailPage"
        Me.EmailPage.Size = New System.Drawing.Size(626, 470)
        Me.EmailPage.TabIndex = 1
        Me.EmailPage.Text = "Email"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowMerge = False
        Me.ToolStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmailSaveButton, Me.EmailCancelButton, Me.ToolStripSeparator3, Me.EmailTestButton, Me.PrintScreenButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.ShowItemToolTips = False
        Me.ToolStrip1.Size = New System.Drawing.Size(626, 25)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'EmailSaveButton
        '
        Me.EmailSaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.EmailSaveButton.Image = CType(resources.GetObject("EmailSaveButton.Image"), System.Drawing.Image)
        Me.EmailSaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmailSaveButton.Name = "EmailSaveButton"
        Me.EmailSaveButton.Size = New System.Drawing.Size(36, 22)
        Me.EmailSaveButton.Text = "Save"
        '
        'EmailCancelButton
        '
        Me.EmailCancelButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.EmailCancelButton.Image = CType(resources.GetObject("EmailCancelButton.Image"), System.Drawing.Image)
        Me.EmailCancelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmailCancelButton.Name = "EmailCancelButton"
        Me.EmailCancelButton.Size = New System.Drawing.Size(44, 22)
        Me.EmailCancelButton.Text = "Cancel"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'EmailTestButton
        '
        Me.EmailTestButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.EmailTestButton.Image = CType(resources.GetObject("EmailTestButton.Image"), System.Drawing.Image)
        Me.EmailTestButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmailTestButton.Name = "EmailTestButton"
        Me.EmailTestButton.Size = New System.Drawing.Size(60, 22)
        Me.EmailTestButton.Text = "Test Email"
        '
        'PrintScreenButton2
        '
        Me.PrintScreenButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PrintScreenButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintScreenButton2.Image = CType(resources.GetObject("PrintScreenButton2.Image"), System.Drawing.Image)
        Me.PrintScreenButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintScreenButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintScreenButton2.Name = "PrintScreenButton2"
        Me.PrintScreenButton2.Size = New System.Drawing.Size(23, 22)
        Me.PrintScreenButton2.ToolTipText = "Print Screen"
        '
        'AdminPage
        '
        Me.AdminPage.BackColor = System.Drawing.Color.White
        Me.AdminPage.Controls.Add(Me.GroupBox7)
        Me.AdminPage.Controls.Add(Me.GroupBox6)
        Me.AdminPage.Controls.Add(Me.ControlMenu)
        Me.AdminPage.Controls.Add(Me.GroupBox1)
        Me.AdminPage.Controls.Add(Me.GroupBox5)
        Me.AdminPage.Controls.Add(Me.GroupBox2)
        Me.AdminPage.Controls.Add(Me.GroupBox4)
        Me.AdminPage.Controls.Add(Me.GroupBox3)
        Me.AdminPage.Location = New System.Drawing.Point(4, 22)
        Me.AdminPage.Margin = New System.Windows.Forms.Padding(0)
        Me.AdminPage.Name = "AdminPage"
        Me.AdminPage.Size = New System.Drawing.Size(626, 470)
        Me.AdminPage.TabIndex = 0
        Me.AdminPage.Text = "Administration"
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.CCInfo)
        Me.GroupBox7.Controls.Add(Me.CCEnabled)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(323, 176)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(187, 206)
        Me.GroupBox7.TabIndex = 12
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "CONSTANT CONTACT"
        '
        'CCInfo
        '
        Me.CCInfo.BackColor = System.Drawing.Color.Transparent
        Me.CCInfo.Controls.Add(Me.CCLastSync)
        Me.CCInfo.Controls.Add(Me.Label29)
        Me.CCInfo.Controls.Add(Me.CCResync)
        Me.CCInfo.Controls.Add(Me.CCDefaultList)
        Me.CCInfo.Controls.Add(Me.CCAPIKey)
        Me.CCInfo.Controls.Add(Me.Label32)
        Me.CCInfo.Controls.Add(Me.Label24)
        Me.CCInfo.Controls.Add(Me.CCPassword)
        Me.CCInfo.Controls.Add(Me.CCUsername)
        Me.CCInfo.Controls.Add(Me.Label28)
        Me.CCInfo.Location = New System.Drawing.Point(5, 36)
        Me.CCInfo.Name = "CCInfo"
        Me.CCInfo.Size = New System.Drawing.Size(174, 170)
        Me.CCInfo.TabIndex = 19
        '
        'CCLastSync
        '
        Me.CCLastSync.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCLastSync.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CCLastSync.Location = New System.Drawing.Point(5, 121)
        Me.CCLastSync.Name = "CCLastSync"
        Me.CCLastSync.ReadOnly = True
        Me.CCLastSync.Size = New System.Drawing.Size(165, 20)
        Me.CCLastSync.TabIndex = 58
        Me.CCLastSync.TabStop = False
        Me.CCLastSync.Tag = ""
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(3, 106)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(54, 13)
        Me.Label29.TabIndex = 57
        Me.Label29.Text = "Last Sync"
        '
        'CCResync
        '
        Me.CCResync.AutoSize = True
        Me.CCResync.BackColor = System.Drawing.SystemColors.Control
        Me.CCResync.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCResync.Location = New System.Drawing.Point(116, 144)
        Me.CCResync.Name = "CCResync"
        Me.CCResync.Size = New System.Drawing.Size(55, 23)
        Me.CCResync.TabIndex = 56
        Me.CCResync.TabStop = False
        Me.CCResync.Text = "Resync"
        Me.CCResync.UseVisualStyleBackColor = False
        '
        'CCDefaultList
        '
        Me.CCDefaultList.AutoSize = True
        Me.CCDefaultList.BackColor = System.Drawing.SystemColors.Control
        Me.CCDefaultList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCDefaultList.Location = New System.Drawing.Point(3, 144)
        Me.CCDefaultList.Name = "CCDefaultList"
        Me.CCDefaultList.Size = New System.Drawing.Size(89, 23)
        Me.CCDefaultList.TabIndex = 55
        Me.CCDefaultList.TabStop = False
        Me.CCDefaultList.Text = "Set Default List"
        Me.CCDefaultList.UseVisualStyleBackColor = False
        '
        'CCAPIKey
        '
        Me.CCAPIKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCAPIKey.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CCAPIKey.Location = New System.Drawing.Point(4, 85)
        Me.CCAPIKey.Name = "CCAPIKey"
        Me.CCAPIKey.Size = New System.Drawing.Size(165, 20)
        Me.CCAPIKey.TabIndex = 23
        Me.CCAPIKey.Tag = "Constant Contact API Key"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(1, 71)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(45, 13)
        Me.Label32.TabIndex = 24
        Me.Label32.Text = "API Key"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(1, 1)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(55, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Tag = ""
        Me.Label24.Text = "Username"
        '
        'CCPassword
        '
        Me.CCPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCPassword.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CCPassword.Location = New System.Drawing.Point(4, 50)
        Me.CCPassword.Name = "CCPassword"
        Me.CCPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.CCPassword.Size = New System.Drawing.Size(165, 20)
        Me.CCPassword.TabIndex = 17
        Me.CCPassword.Tag = "Constant Contact Password"
        '
        'CCUsername
        '
        Me.CCUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCUsername.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CCUsername.Location = New System.Drawing.Point(4, 14)
        Me.CCUsername.Name = "CCUsername"
        Me.CCUsername.Size = New System.Drawing.Size(165, 20)
        Me.CCUsername.TabIndex = 16
        Me.CCUsername.Tag = "Constant Contact Username"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(1, 36)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(53, 13)
        Me.Label28.TabIndex = 22
        Me.Label28.Text = "Password"
        '
        'CCEnabled
        '
        Me.CCEnabled.AutoSize = True
        Me.CCEnabled.BackColor = System.Drawing.Color.Transparent
        Me.CCEnabled.Location = New System.Drawing.Point(9, 17)
        Me.CCEnabled.Name = "CCEnabled"
        Me.CCEnabled.Size = New System.Drawing.Size(65, 17)
        Me.CCEnabled.TabIndex = 28
        Me.CCEnabled.TabStop = False
        Me.CCEnabled.Text = "Enabled"
        Me.CCEnabled.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.BackupEnabled)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(516, 176)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(107, 52)
        Me.GroupBox6.TabIndex = 15
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "BACKUP"
        '
        'BackupEnabled
        '
        Me.BackupEnabled.AutoSize = True
        Me.BackupEnabled.BackColor = System.Drawing.Color.Transparent
        Me.BackupEnabled.Location = New System.Drawing.Point(6, 19)
        Me.BackupEnabled.Name = "BackupEnabled"
        Me.BackupEnabled.Size = New System.Drawing.Size(65, 17)
        Me.BackupEnabled.TabIndex = 0
        Me.BackupEnabled.TabStop = False
        Me.BackupEnabled.Text = "Enabled"
        Me.BackupEnabled.UseVisualStyleBackColor = False
        '
        'ControlMenu
        '
        Me.ControlMenu.AllowMerge = False
        Me.ControlMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ControlMenu.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ControlMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ControlMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdminSaveButton, Me.AdminCancelButton, Me.ToolStripSeparator1, Me.DatabaseUsersButton, Me.PrintScreenButton3})
        Me.ControlMenu.Location = New System.Drawing.Point(0, 0)
        Me.ControlMenu.Name = "ControlMenu"
        Me.ControlMenu.ShowItemToolTips = False
        Me.ControlMenu.Size = New System.Drawing.Size(626, 25)
        Me.ControlMenu.TabIndex = 14
        Me.ControlMenu.Text = "ToolStrip1"
        '
        'AdminSaveButton
        '
        Me.AdminSaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AdminSaveButton.Image = CType(resources.GetObject("AdminSaveButton.Image"), System.Drawing.Image)
        Me.AdminSaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AdminSaveButton.Name = "AdminSaveButton"
        Me.AdminSaveButton.Size = New System.Drawing.Size(36, 22)
        Me.AdminSaveButton.Text = "Save"
        '
        'AdminCancelButton
        '
        Me.AdminCancelButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AdminCancelButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdminCancelButton.Image = CType(resources.GetObject("AdminCancelButton.Image"), System.Drawing.Image)
        Me.AdminCancelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AdminCancelButton.Name = "AdminCancelButton"
        Me.AdminCancelButton.Size = New System.Drawing.Size(44, 22)
        Me.AdminCancelButton.Text = "Cancel"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'DatabaseUsersButton
        '
        Me.DatabaseUsersButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.DatabaseUsersButton.Image = CType(resources.GetObject("DatabaseUsersButton.Image"), System.Drawing.Image)
        Me.DatabaseUsersButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DatabaseUsersButton.Name = "DatabaseUsersButton"
        Me.DatabaseUsersButton.Size = New System.Drawing.Size(87, 22)
        Me.DatabaseUsersButton.Text = "Database Users"
        '
        'PrintScreenButton3
        '
        Me.PrintScreenButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PrintScreenButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintScreenButton3.Image = CType(resources.GetObject("PrintScreenButton3.Image"), System.Drawing.Image)
        Me.PrintScreenButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintScreenButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintScreenButton3.Name = "PrintScreenButton3"
        Me.PrintScreenButton3.Size = New System.Drawing.Size(23, 22)
        Me.PrintScreenButton3.ToolTipText = "Print Screen"
        '
        'WindowSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(634, 496)
        Me.ControlBox = False
        Me.Controls.Add(Me.SettingsPages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WindowSettings"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.SMTPEmailFrame.ResumeLayout(False)
        Me.SMTPEmailFrame.PerformLayout()
        Me.SMTPAuthFrame.ResumeLayout(False)
        Me.SMTPAuthFrame.PerformLayout()
        Me.SettingsPages.ResumeLayout(False)
        Me.AccountPage.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.EmailPage.ResumeLayout(False)
        Me.EmailPage.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.AdminPage.ResumeLayout(False)
        Me.AdminPage.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.CCInfo.ResumeLayout(False)
        Me.CCInfo.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ControlMenu.ResumeLayout(False)
        Me.ControlMenu.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OrgName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OrgContact As System.Windows.Forms.TextBox
    Friend WithEvents Org_Email As System.Windows.Forms.TextBox
    Friend WithEvents OrgPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OrgAddress As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FirstMonth As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MinPledge As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MinUnpaid As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BDPercFee As System.Windows.Forms.TextBox
    Friend WithEvents BDTransFee As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CCTransFee As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CCPercFee As System.Windows.Forms.TextBox
    Friend WithEvents SMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents SMTPUserID As System.Windows.Forms.TextBox
    Friend WithEvents SenderEmail As System.Windows.Forms.TextBox
    Friend WithEvents SenderName As System.Windows.Forms.TextBox
    Friend WithEvents SMTPServer As System.Windows.Forms.TextBox
    Friend WithEvents SMTPEmailFrame As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents SMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents EnableEmail As System.Windows.Forms.CheckBox
    Friend WithEvents SMTPAuthReqd As System.Windows.Forms.CheckBox
    Friend WithEvents SMTPAuthFrame As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents UseSSL As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents ReplyTo As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents SMTPTimeout As System.Windows.Forms.TextBox
    Friend WithEvents SettingsPages As System.Windows.Forms.TabControl
    Friend WithEvents AdminPage As System.Windows.Forms.TabPage
    Friend WithEvents EmailPage As System.Windows.Forms.TabPage
    Friend WithEvents AccountPage As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents EmailSaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EmailCancelButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmailTestButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ControlMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents AdminSaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DatabaseUsersButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AdminCancelButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AccessList As System.Windows.Forms.ListBox
    Friend WithEvents PrintScreenButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintScreenButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents BackupEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CCUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents CCPassword As System.Windows.Forms.TextBox
    Friend WithEvents CCEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents CCInfo As System.Windows.Forms.Panel
    Friend WithEvents CCAPIKey As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents AccountUsername As System.Windows.Forms.TextBox
    Friend WithEvents ChangePasswordButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents DocumentsFolderPath As TextBox
    Friend WithEvents ChangeDocumentsFolderButton As Button
    Friend WithEvents CCDefaultList As Button
    Friend WithEvents Label35 As Label
    Friend WithEvents OrgTaxIDNumber As TextBox
    Friend WithEvents CCResync As Button
    Friend WithEvents Label36 As Label
    Friend WithEvents OrgShortName As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents CCLastSync As TextBox
End Class
