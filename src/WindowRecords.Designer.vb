Partial Class WindowRecords
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WindowRecords))
        Me.RecordPages = New System.Windows.Forms.TabControl()
        Me.HouseholdPage = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Address = New System.Windows.Forms.TextBox()
        Me.City = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.State = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Zip = New System.Windows.Forms.TextBox()
        Me.AffirmedDate = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.HouseholdPhone = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.SecondAddress = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.HouseholdNotes = New System.Windows.Forms.TextBox()
        Me.ContactedBy = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ContactedDate = New System.Windows.Forms.TextBox()
        Me.PaperNewsletter = New System.Windows.Forms.CheckBox()
        Me.FirstVisitDate = New System.Windows.Forms.TextBox()
        Me.PaperStatements = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.HouseholdName = New System.Windows.Forms.ComboBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.MoveChildButton = New System.Windows.Forms.Button()
        Me.MoveCongregantButton = New System.Windows.Forms.Button()
        Me.HH_ControlMenu = New System.Windows.Forms.ToolStrip()
        Me.HH_SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.HH_CancelButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintScreenButton1 = New System.Windows.Forms.ToolStripButton()
        Me.CongregantPanel = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Staff = New System.Windows.Forms.CheckBox()
        Me.CongEmailOptOut = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.REContact = New System.Windows.Forms.CheckBox()
        Me.UUCourse = New System.Windows.Forms.CheckBox()
        Me.COAProgram = New System.Windows.Forms.CheckBox()
        Me.REPickup = New System.Windows.Forms.CheckBox()
        Me.CongCheckListMenu = New System.Windows.Forms.ToolStrip()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.CongTitle = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Suffix = New System.Windows.Forms.TextBox()
        Me.GenderLabel = New System.Windows.Forms.Label()
        Me.CongGender = New System.Windows.Forms.Panel()
        Me.CongGenderFemale = New System.Windows.Forms.RadioButton()
        Me.CongGenderMale = New System.Windows.Forms.RadioButton()
        Me.CongBirthDate = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.SignedBook = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CongNotes = New System.Windows.Forms.TextBox()
        Me.Primary = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Profession = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Term = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.AffiliationYearLabel = New System.Windows.Forms.Label()
        Me.AffiliationYear = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CongEmail = New System.Windows.Forms.TextBox()
        Me.AffiliationLabel = New System.Windows.Forms.Label()
        Me.Affiliation = New System.Windows.Forms.ComboBox()
        Me.LastNameLabel = New System.Windows.Forms.Label()
        Me.LastName = New System.Windows.Forms.TextBox()
        Me.PersonalPhone = New System.Windows.Forms.TextBox()
        Me.FirstName = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Position = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.FirstNameLabel = New System.Windows.Forms.Label()
        Me.SchoolInfoPanel = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CongGrade = New System.Windows.Forms.ComboBox()
        Me.CongSchool = New System.Windows.Forms.TextBox()
        Me.DeleteChildButton = New System.Windows.Forms.Button()
        Me.DeleteCongregantButton = New System.Windows.Forms.Button()
        Me.AddChildButton = New System.Windows.Forms.Button()
        Me.AddCongregantButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChildrenList = New System.Windows.Forms.ListBox()
        Me.CongregantsList = New System.Windows.Forms.ListBox()
        Me.OrganizationPage = New System.Windows.Forms.TabPage()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ORG_SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.ORG_CancelButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintScreenButton2 = New System.Windows.Forms.ToolStripButton()
        Me.OrganizationInfoPanel = New System.Windows.Forms.Panel()
        Me.OrgPaperStatements = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.OrgEmail = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.OrgContact = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OrgPhone = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.OrgZip = New System.Windows.Forms.TextBox()
        Me.OrgState = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.OrgCity = New System.Windows.Forms.TextBox()
        Me.OrgAddress = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OrgType = New System.Windows.Forms.ComboBox()
        Me.OrgName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ContributionsPage = New System.Windows.Forms.TabPage()
        Me.ReassignTransactionsButton = New System.Windows.Forms.Button()
        Me.SelectDonorLabel = New System.Windows.Forms.Label()
        Me.SelectDonor = New System.Windows.Forms.ComboBox()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ContribButton = New System.Windows.Forms.ToolStripButton()
        Me.PledgeButton = New System.Windows.Forms.ToolStripButton()
        Me.AutoPayButton = New System.Windows.Forms.ToolStripButton()
        Me.C_StatementSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.HouseholdStatementDropDownList = New System.Windows.Forms.ToolStripDropDownButton()
        Me.OrganizationStatementDropDownList = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PrintScreenButton3 = New System.Windows.Forms.ToolStripButton()
        Me.NoTransactionsMessage = New System.Windows.Forms.Label()
        Me.AutoPayMessage = New System.Windows.Forms.Label()
        Me.HistoryMessage = New System.Windows.Forms.Label()
        Me.SummaryMessage = New System.Windows.Forms.Label()
        Me.ShowAllTransactionsButton = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ContribsHistory = New System.Windows.Forms.ListView()
        Me.HistoryDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HistoryTypeRef = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HistoryTotal = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HistoryFund = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HistoryAmount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HistoryMemo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TransactionsPopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TransactionsPopup_Fee = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionsPopup_DepositInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionsPopup_AckDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionsPopup_ViewEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionsPopup_Remove = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionsPopop_ReverseOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContribsSummary = New System.Windows.Forms.ListView()
        Me.SummaryFund = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SummaryPledge = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SummaryPaid = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SummaryUnpaid = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SummaryNote = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChildFramePage = New System.Windows.Forms.TabPage()
        Me.ChildPanel = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ChildEmail = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Grade = New System.Windows.Forms.ComboBox()
        Me.REGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.COAYear = New System.Windows.Forms.TextBox()
        Me.StartYear = New System.Windows.Forms.TextBox()
        Me.OWLYear1 = New System.Windows.Forms.TextBox()
        Me.OWLYear2 = New System.Windows.Forms.TextBox()
        Me.OWLYear3 = New System.Windows.Forms.TextBox()
        Me.OWLYear4 = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.AssociatedHousehold = New System.Windows.Forms.ComboBox()
        Me.ChildCheckListMenu = New System.Windows.Forms.ToolStrip()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.ChildSuffix = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.ChildGender = New System.Windows.Forms.Panel()
        Me.ChildGenderFemale = New System.Windows.Forms.RadioButton()
        Me.ChildGenderMale = New System.Windows.Forms.RadioButton()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.ChildBirthDate = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.School = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.ChildNotes = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Alert = New System.Windows.Forms.CheckBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.ChildLastName = New System.Windows.Forms.TextBox()
        Me.ChildFirstName = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.ControlBar = New System.Windows.Forms.ToolStrip()
        Me.PreviousRecordButton = New System.Windows.Forms.ToolStripButton()
        Me.NextRecordButton = New System.Windows.Forms.ToolStripButton()
        Me.LookupRecordButton = New System.Windows.Forms.ToolStripButton()
        Me.RecordMenuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewRecordButton = New System.Windows.Forms.ToolStripButton()
        Me.RemoveRecordButton = New System.Windows.Forms.ToolStripButton()
        Me.RecordMenuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ArchivesButton = New System.Windows.Forms.ToolStripButton()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.RecordPages.SuspendLayout()
        Me.HouseholdPage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.HH_ControlMenu.SuspendLayout()
        Me.CongregantPanel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.CongGender.SuspendLayout()
        Me.SchoolInfoPanel.SuspendLayout()
        Me.OrganizationPage.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.OrganizationInfoPanel.SuspendLayout()
        Me.ContributionsPage.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.TransactionsPopupMenu.SuspendLayout()
        Me.ChildFramePage.SuspendLayout()
        Me.ChildPanel.SuspendLayout()
        Me.REGroupBox.SuspendLayout()
        Me.ChildGender.SuspendLayout()
        Me.ControlBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'RecordPages
        '
        Me.RecordPages.Controls.Add(Me.HouseholdPage)
        Me.RecordPages.Controls.Add(Me.OrganizationPage)
        Me.RecordPages.Controls.Add(Me.ContributionsPage)
        Me.RecordPages.Controls.Add(Me.ChildFramePage)
        Me.RecordPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RecordPages.HotTrack = True
        Me.RecordPages.Location = New System.Drawing.Point(0, 25)
        Me.RecordPages.Margin = New System.Windows.Forms.Padding(1)
        Me.RecordPages.Name = "RecordPages"
        Me.RecordPages.SelectedIndex = 0
        Me.RecordPages.Size = New System.Drawing.Size(634, 474)
        Me.RecordPages.TabIndex = 0
        Me.RecordPages.TabStop = False
        Me.RecordPages.Tag = ""
        '
        'HouseholdPage
        '
        Me.HouseholdPage.BackColor = System.Drawing.Color.White
        Me.HouseholdPage.Controls.Add(Me.Panel1)
        Me.HouseholdPage.Controls.Add(Me.HouseholdName)
        Me.HouseholdPage.Controls.Add(Me.Label82)
        Me.HouseholdPage.Controls.Add(Me.MoveChildButton)
        Me.HouseholdPage.Controls.Add(Me.MoveCongregantButton)
        Me.HouseholdPage.Controls.Add(Me.HH_ControlMenu)
        Me.HouseholdPage.Controls.Add(Me.CongregantPanel)
        Me.HouseholdPage.Controls.Add(Me.DeleteChildButton)
        Me.HouseholdPage.Controls.Add(Me.DeleteCongregantButton)
        Me.HouseholdPage.Controls.Add(Me.AddChildButton)
        Me.HouseholdPage.Controls.Add(Me.AddCongregantButton)
        Me.HouseholdPage.Controls.Add(Me.Label2)
        Me.HouseholdPage.Controls.Add(Me.Label1)
        Me.HouseholdPage.Controls.Add(Me.ChildrenList)
        Me.HouseholdPage.Controls.Add(Me.CongregantsList)
        Me.HouseholdPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HouseholdPage.Location = New System.Drawing.Point(4, 22)
        Me.HouseholdPage.Margin = New System.Windows.Forms.Padding(0)
        Me.HouseholdPage.Name = "HouseholdPage"
        Me.HouseholdPage.Size = New System.Drawing.Size(626, 448)
        Me.HouseholdPage.TabIndex = 0
        Me.HouseholdPage.Tag = ""
        Me.HouseholdPage.Text = "Household"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label31)
        Me.Panel1.Controls.Add(Me.Address)
        Me.Panel1.Controls.Add(Me.City)
        Me.Panel1.Controls.Add(Me.Label30)
        Me.Panel1.Controls.Add(Me.State)
        Me.Panel1.Controls.Add(Me.Label59)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.Zip)
        Me.Panel1.Controls.Add(Me.AffirmedDate)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.HouseholdPhone)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.SecondAddress)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.HouseholdNotes)
        Me.Panel1.Controls.Add(Me.ContactedBy)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.ContactedDate)
        Me.Panel1.Controls.Add(Me.PaperNewsletter)
        Me.Panel1.Controls.Add(Me.FirstVisitDate)
        Me.Panel1.Controls.Add(Me.PaperStatements)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Location = New System.Drawing.Point(5, 289)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(616, 155)
        Me.Panel1.TabIndex = 80
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Location = New System.Drawing.Point(5, 8)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(76, 13)
        Me.Label31.TabIndex = 49
        Me.Label31.Text = "Street Address"
        '
        'Address
        '
        Me.Address.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Address.Location = New System.Drawing.Point(6, 24)
        Me.Address.Name = "Address"
        Me.Address.Size = New System.Drawing.Size(272, 20)
        Me.Address.TabIndex = 12
        '
        'City
        '
        Me.City.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.City.Location = New System.Drawing.Point(6, 63)
        Me.City.Name = "City"
        Me.City.Size = New System.Drawing.Size(142, 20)
        Me.City.TabIndex = 13
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(157, 47)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(32, 13)
        Me.Label30.TabIndex = 52
        Me.Label30.Text = "State"
        '
        'State
        '
        Me.State.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.State.Location = New System.Drawing.Point(160, 63)
        Me.State.MaxLength = 2
        Me.State.Name = "State"
        Me.State.Size = New System.Drawing.Size(31, 20)
        Me.State.TabIndex = 14
        Me.State.Tag = "State"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Location = New System.Drawing.Point(411, 9)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(71, 13)
        Me.Label59.TabIndex = 75
        Me.Label59.Text = "Affirmed Date"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(5, 48)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(24, 13)
        Me.Label32.TabIndex = 58
        Me.Label32.Text = "City"
        '
        'Zip
        '
        Me.Zip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Zip.Location = New System.Drawing.Point(205, 63)
        Me.Zip.MaxLength = 10
        Me.Zip.Name = "Zip"
        Me.Zip.Size = New System.Drawing.Size(73, 20)
        Me.Zip.TabIndex = 15
        Me.Zip.Tag = "Zip Code"
        '
        'AffirmedDate
        '
        Me.AffirmedDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AffirmedDate.Location = New System.Drawing.Point(414, 25)
        Me.AffirmedDate.MaxLength = 10
        Me.AffirmedDate.Name = "AffirmedDate"
        Me.AffirmedDate.Size = New System.Drawing.Size(73, 20)
        Me.AffirmedDate.TabIndex = 17
        Me.AffirmedDate.Tag = "Affirmed Date"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(202, 47)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(50, 13)
        Me.Label29.TabIndex = 55
        Me.Label29.Text = "Zip Code"
        '
        'HouseholdPhone
        '
        Me.HouseholdPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HouseholdPhone.Location = New System.Drawing.Point(291, 25)
        Me.HouseholdPhone.Name = "HouseholdPhone"
        Me.HouseholdPhone.Size = New System.Drawing.Size(109, 20)
        Me.HouseholdPhone.TabIndex = 16
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(501, 87)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(71, 13)
        Me.Label38.TabIndex = 72
        Me.Label38.Text = "Contacted By"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(288, 9)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(112, 13)
        Me.Label28.TabIndex = 57
        Me.Label28.Text = "Household Telephone"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(498, 48)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(82, 13)
        Me.Label37.TabIndex = 71
        Me.Label37.Text = "Contacted Date"
        '
        'SecondAddress
        '
        Me.SecondAddress.AcceptsReturn = True
        Me.SecondAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SecondAddress.Location = New System.Drawing.Point(5, 101)
        Me.SecondAddress.Multiline = True
        Me.SecondAddress.Name = "SecondAddress"
        Me.SecondAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.SecondAddress.Size = New System.Drawing.Size(143, 47)
        Me.SecondAddress.TabIndex = 59
        Me.SecondAddress.TabStop = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(498, 9)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(74, 13)
        Me.Label36.TabIndex = 69
        Me.Label36.Text = "First Visit Date"
        '
        'HouseholdNotes
        '
        Me.HouseholdNotes.AcceptsReturn = True
        Me.HouseholdNotes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HouseholdNotes.Location = New System.Drawing.Point(291, 64)
        Me.HouseholdNotes.Multiline = True
        Me.HouseholdNotes.Name = "HouseholdNotes"
        Me.HouseholdNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.HouseholdNotes.Size = New System.Drawing.Size(196, 84)
        Me.HouseholdNotes.TabIndex = 18
        '
        'ContactedBy
        '
        Me.ContactedBy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ContactedBy.Location = New System.Drawing.Point(501, 103)
        Me.ContactedBy.MaxLength = 10
        Me.ContactedBy.Name = "ContactedBy"
        Me.ContactedBy.Size = New System.Drawing.Size(113, 20)
        Me.ContactedBy.TabIndex = 21
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(5, 85)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(85, 13)
        Me.Label33.TabIndex = 61
        Me.Label33.Text = "Second Address"
        '
        'ContactedDate
        '
        Me.ContactedDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ContactedDate.Location = New System.Drawing.Point(501, 63)
        Me.ContactedDate.MaxLength = 10
        Me.ContactedDate.Name = "ContactedDate"
        Me.ContactedDate.Size = New System.Drawing.Size(73, 20)
        Me.ContactedDate.TabIndex = 20
        Me.ContactedDate.Tag = "Contacted Date"
        '
        'PaperNewsletter
        '
        Me.PaperNewsletter.AutoSize = True
        Me.PaperNewsletter.BackColor = System.Drawing.Color.Transparent
        Me.PaperNewsletter.Location = New System.Drawing.Point(160, 100)
        Me.PaperNewsletter.Name = "PaperNewsletter"
        Me.PaperNewsletter.Size = New System.Drawing.Size(105, 17)
        Me.PaperNewsletter.TabIndex = 62
        Me.PaperNewsletter.TabStop = False
        Me.PaperNewsletter.Text = "Paper newsletter"
        Me.PaperNewsletter.UseVisualStyleBackColor = False
        '
        'FirstVisitDate
        '
        Me.FirstVisitDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FirstVisitDate.Location = New System.Drawing.Point(501, 25)
        Me.FirstVisitDate.MaxLength = 10
        Me.FirstVisitDate.Name = "FirstVisitDate"
        Me.FirstVisitDate.Size = New System.Drawing.Size(73, 20)
        Me.FirstVisitDate.TabIndex = 19
        Me.FirstVisitDate.Tag = "First Visit Date"
        '
        'PaperStatements
        '
        Me.PaperStatements.AutoSize = True
        Me.PaperStatements.BackColor = System.Drawing.Color.Transparent
        Me.PaperStatements.Location = New System.Drawing.Point(160, 117)
        Me.PaperStatements.Name = "PaperStatements"
        Me.PaperStatements.Size = New System.Drawing.Size(108, 17)
        Me.PaperStatements.TabIndex = 63
        Me.PaperStatements.TabStop = False
        Me.PaperStatements.Text = "Paper statements"
        Me.PaperStatements.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(288, 48)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(89, 13)
        Me.Label34.TabIndex = 65
        Me.Label34.Text = "Household Notes"
        '
        'HouseholdName
        '
        Me.HouseholdName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.HouseholdName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.HouseholdName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HouseholdName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.HouseholdName.FormattingEnabled = True
        Me.HouseholdName.Location = New System.Drawing.Point(6, 42)
        Me.HouseholdName.Margin = New System.Windows.Forms.Padding(0)
        Me.HouseholdName.Name = "HouseholdName"
        Me.HouseholdName.Size = New System.Drawing.Size(148, 21)
        Me.HouseholdName.TabIndex = 79
        Me.HouseholdName.TabStop = False
        Me.HouseholdName.Tag = "Affiliation"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Location = New System.Drawing.Point(3, 29)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(89, 13)
        Me.Label82.TabIndex = 78
        Me.Label82.Text = "Household Name"
        '
        'MoveChildButton
        '
        Me.MoveChildButton.BackColor = System.Drawing.SystemColors.Control
        Me.MoveChildButton.Location = New System.Drawing.Point(109, 261)
        Me.MoveChildButton.Name = "MoveChildButton"
        Me.MoveChildButton.Size = New System.Drawing.Size(45, 22)
        Me.MoveChildButton.TabIndex = 77
        Me.MoveChildButton.TabStop = False
        Me.MoveChildButton.Text = "Move"
        Me.MoveChildButton.UseVisualStyleBackColor = False
        '
        'MoveCongregantButton
        '
        Me.MoveCongregantButton.BackColor = System.Drawing.SystemColors.Control
        Me.MoveCongregantButton.Location = New System.Drawing.Point(109, 150)
        Me.MoveCongregantButton.Name = "MoveCongregantButton"
        Me.MoveCongregantButton.Size = New System.Drawing.Size(45, 22)
        Me.MoveCongregantButton.TabIndex = 76
        Me.MoveCongregantButton.TabStop = False
        Me.MoveCongregantButton.Text = "Move"
        Me.MoveCongregantButton.UseVisualStyleBackColor = False
        '
        'HH_ControlMenu
        '
        Me.HH_ControlMenu.AllowMerge = False
        Me.HH_ControlMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HH_ControlMenu.GripMargin = New System.Windows.Forms.Padding(0)
        Me.HH_ControlMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.HH_ControlMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HH_SaveButton, Me.HH_CancelButton, Me.PrintScreenButton1})
        Me.HH_ControlMenu.Location = New System.Drawing.Point(0, 0)
        Me.HH_ControlMenu.Name = "HH_ControlMenu"
        Me.HH_ControlMenu.ShowItemToolTips = False
        Me.HH_ControlMenu.Size = New System.Drawing.Size(626, 25)
        Me.HH_ControlMenu.TabIndex = 73
        Me.HH_ControlMenu.Text = "ToolStrip1"
        '
        'HH_SaveButton
        '
        Me.HH_SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HH_SaveButton.Image = CType(resources.GetObject("HH_SaveButton.Image"), System.Drawing.Image)
        Me.HH_SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HH_SaveButton.Name = "HH_SaveButton"
        Me.HH_SaveButton.Size = New System.Drawing.Size(36, 22)
        Me.HH_SaveButton.Text = "Save"
        '
        'HH_CancelButton
        '
        Me.HH_CancelButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HH_CancelButton.Image = CType(resources.GetObject("HH_CancelButton.Image"), System.Drawing.Image)
        Me.HH_CancelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HH_CancelButton.Name = "HH_CancelButton"
        Me.HH_CancelButton.Size = New System.Drawing.Size(44, 22)
        Me.HH_CancelButton.Text = "Cancel"
        '
        'PrintScreenButton1
        '
        Me.PrintScreenButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PrintScreenButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintScreenButton1.Image = CType(resources.GetObject("PrintScreenButton1.Image"), System.Drawing.Image)
        Me.PrintScreenButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintScreenButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintScreenButton1.Name = "PrintScreenButton1"
        Me.PrintScreenButton1.Size = New System.Drawing.Size(23, 22)
        Me.PrintScreenButton1.ToolTipText = "Print Screen"
        '
        'CongregantPanel
        '
        Me.CongregantPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CongregantPanel.BackColor = System.Drawing.Color.Transparent
        Me.CongregantPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CongregantPanel.Controls.Add(Me.Label14)
        Me.CongregantPanel.Controls.Add(Me.Staff)
        Me.CongregantPanel.Controls.Add(Me.CongEmailOptOut)
        Me.CongregantPanel.Controls.Add(Me.GroupBox1)
        Me.CongregantPanel.Controls.Add(Me.CongCheckListMenu)
        Me.CongregantPanel.Controls.Add(Me.Label80)
        Me.CongregantPanel.Controls.Add(Me.CongTitle)
        Me.CongregantPanel.Controls.Add(Me.Label79)
        Me.CongregantPanel.Controls.Add(Me.Suffix)
        Me.CongregantPanel.Controls.Add(Me.GenderLabel)
        Me.CongregantPanel.Controls.Add(Me.CongGender)
        Me.CongregantPanel.Controls.Add(Me.CongBirthDate)
        Me.CongregantPanel.Controls.Add(Me.Label74)
        Me.CongregantPanel.Controls.Add(Me.SignedBook)
        Me.CongregantPanel.Controls.Add(Me.Label35)
        Me.CongregantPanel.Controls.Add(Me.CongNotes)
        Me.CongregantPanel.Controls.Add(Me.Primary)
        Me.CongregantPanel.Controls.Add(Me.Label25)
        Me.CongregantPanel.Controls.Add(Me.Profession)
        Me.CongregantPanel.Controls.Add(Me.Label24)
        Me.CongregantPanel.Controls.Add(Me.Term)
        Me.CongregantPanel.Controls.Add(Me.Label23)
        Me.CongregantPanel.Controls.Add(Me.AffiliationYearLabel)
        Me.CongregantPanel.Controls.Add(Me.AffiliationYear)
        Me.CongregantPanel.Controls.Add(Me.Label21)
        Me.CongregantPanel.Controls.Add(Me.CongEmail)
        Me.CongregantPanel.Controls.Add(Me.AffiliationLabel)
        Me.CongregantPanel.Controls.Add(Me.Affiliation)
        Me.CongregantPanel.Controls.Add(Me.LastNameLabel)
        Me.CongregantPanel.Controls.Add(Me.LastName)
        Me.CongregantPanel.Controls.Add(Me.PersonalPhone)
        Me.CongregantPanel.Controls.Add(Me.FirstName)
        Me.CongregantPanel.Controls.Add(Me.Label12)
        Me.CongregantPanel.Controls.Add(Me.Position)
        Me.CongregantPanel.Controls.Add(Me.Label13)
        Me.CongregantPanel.Controls.Add(Me.FirstNameLabel)
        Me.CongregantPanel.Controls.Add(Me.SchoolInfoPanel)
        Me.CongregantPanel.Location = New System.Drawing.Point(160, 29)
        Me.CongregantPanel.Name = "CongregantPanel"
        Me.CongregantPanel.Size = New System.Drawing.Size(461, 254)
        Me.CongregantPanel.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(351, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 83
        Me.Label14.Text = "Staff"
        '
        'Staff
        '
        Me.Staff.AutoSize = True
        Me.Staff.BackColor = System.Drawing.Color.Transparent
        Me.Staff.Location = New System.Drawing.Point(359, 81)
        Me.Staff.Name = "Staff"
        Me.Staff.Size = New System.Drawing.Size(15, 14)
        Me.Staff.TabIndex = 82
        Me.Staff.TabStop = False
        Me.Staff.UseVisualStyleBackColor = False
        '
        'CongEmailOptOut
        '
        Me.CongEmailOptOut.AutoSize = True
        Me.CongEmailOptOut.BackColor = System.Drawing.Color.Transparent
        Me.CongEmailOptOut.Location = New System.Drawing.Point(290, 122)
        Me.CongEmailOptOut.Name = "CongEmailOptOut"
        Me.CongEmailOptOut.Size = New System.Drawing.Size(85, 17)
        Me.CongEmailOptOut.TabIndex = 81
        Me.CongEmailOptOut.TabStop = False
        Me.CongEmailOptOut.Text = "Unsubscribe"
        Me.CongEmailOptOut.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.REContact)
        Me.GroupBox1.Controls.Add(Me.UUCourse)
        Me.GroupBox1.Controls.Add(Me.COAProgram)
        Me.GroupBox1.Controls.Add(Me.REPickup)
        Me.GroupBox1.Location = New System.Drawing.Point(227, 187)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 62)
        Me.GroupBox1.TabIndex = 80
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "RE"
        '
        'REContact
        '
        Me.REContact.AutoSize = True
        Me.REContact.BackColor = System.Drawing.Color.Transparent
        Me.REContact.Location = New System.Drawing.Point(94, 19)
        Me.REContact.Name = "REContact"
        Me.REContact.Size = New System.Drawing.Size(81, 17)
        Me.REContact.TabIndex = 37
        Me.REContact.TabStop = False
        Me.REContact.Text = "RE Contact"
        Me.REContact.UseVisualStyleBackColor = False
        '
        'UUCourse
        '
        Me.UUCourse.AutoSize = True
        Me.UUCourse.BackColor = System.Drawing.Color.Transparent
        Me.UUCourse.Location = New System.Drawing.Point(6, 19)
        Me.UUCourse.Name = "UUCourse"
        Me.UUCourse.Size = New System.Drawing.Size(49, 17)
        Me.UUCourse.TabIndex = 32
        Me.UUCourse.TabStop = False
        Me.UUCourse.Text = "PTM"
        Me.UUCourse.UseVisualStyleBackColor = False
        '
        'COAProgram
        '
        Me.COAProgram.AutoSize = True
        Me.COAProgram.BackColor = System.Drawing.Color.Transparent
        Me.COAProgram.Location = New System.Drawing.Point(6, 37)
        Me.COAProgram.Name = "COAProgram"
        Me.COAProgram.Size = New System.Drawing.Size(48, 17)
        Me.COAProgram.TabIndex = 33
        Me.COAProgram.TabStop = False
        Me.COAProgram.Text = "COA"
        Me.COAProgram.UseVisualStyleBackColor = False
        '
        'REPickup
        '
        Me.REPickup.AutoSize = True
        Me.REPickup.BackColor = System.Drawing.Color.Transparent
        Me.REPickup.Location = New System.Drawing.Point(94, 37)
        Me.REPickup.Name = "REPickup"
        Me.REPickup.Size = New System.Drawing.Size(77, 17)
        Me.REPickup.TabIndex = 38
        Me.REPickup.TabStop = False
        Me.REPickup.Text = "RE Pickup"
        Me.REPickup.UseVisualStyleBackColor = False
        '
        'CongCheckListMenu
        '
        Me.CongCheckListMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CongCheckListMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.CongCheckListMenu.GripMargin = New System.Windows.Forms.Padding(0)
        Me.CongCheckListMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.CongCheckListMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.CongCheckListMenu.Location = New System.Drawing.Point(458, 1)
        Me.CongCheckListMenu.Name = "CongCheckListMenu"
        Me.CongCheckListMenu.Size = New System.Drawing.Size(1, 0)
        Me.CongCheckListMenu.TabIndex = 78
        Me.CongCheckListMenu.Text = "ToolStrip1"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Location = New System.Drawing.Point(0, 23)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(27, 13)
        Me.Label80.TabIndex = 61
        Me.Label80.Tag = "Title"
        Me.Label80.Text = "Title"
        '
        'CongTitle
        '
        Me.CongTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CongTitle.Location = New System.Drawing.Point(4, 39)
        Me.CongTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.CongTitle.Name = "CongTitle"
        Me.CongTitle.Size = New System.Drawing.Size(30, 20)
        Me.CongTitle.TabIndex = 0
        Me.CongTitle.Tag = "Title"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Location = New System.Drawing.Point(240, 23)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(33, 13)
        Me.Label79.TabIndex = 59
        Me.Label79.Text = "Suffix"
        '
        'Suffix
        '
        Me.Suffix.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Suffix.Location = New System.Drawing.Point(243, 39)
        Me.Suffix.Margin = New System.Windows.Forms.Padding(0)
        Me.Suffix.Name = "Suffix"
        Me.Suffix.Size = New System.Drawing.Size(27, 20)
        Me.Suffix.TabIndex = 3
        Me.Suffix.Tag = "Suffix"
        '
        'GenderLabel
        '
        Me.GenderLabel.AutoSize = True
        Me.GenderLabel.BackColor = System.Drawing.Color.Transparent
        Me.GenderLabel.Location = New System.Drawing.Point(285, 23)
        Me.GenderLabel.Name = "GenderLabel"
        Me.GenderLabel.Size = New System.Drawing.Size(42, 13)
        Me.GenderLabel.TabIndex = 52
        Me.GenderLabel.Text = "Gender"
        '
        'CongGender
        '
        Me.CongGender.Controls.Add(Me.CongGenderFemale)
        Me.CongGender.Controls.Add(Me.CongGenderMale)
        Me.CongGender.Location = New System.Drawing.Point(285, 40)
        Me.CongGender.Margin = New System.Windows.Forms.Padding(0)
        Me.CongGender.Name = "CongGender"
        Me.CongGender.Size = New System.Drawing.Size(70, 20)
        Me.CongGender.TabIndex = 4
        '
        'CongGenderFemale
        '
        Me.CongGenderFemale.AutoSize = True
        Me.CongGenderFemale.BackColor = System.Drawing.Color.Transparent
        Me.CongGenderFemale.Location = New System.Drawing.Point(39, 0)
        Me.CongGenderFemale.Name = "CongGenderFemale"
        Me.CongGenderFemale.Size = New System.Drawing.Size(31, 17)
        Me.CongGenderFemale.TabIndex = 54
        Me.CongGenderFemale.Text = "F"
        Me.CongGenderFemale.UseVisualStyleBackColor = False
        '
        'CongGenderMale
        '
        Me.CongGenderMale.AutoSize = True
        Me.CongGenderMale.BackColor = System.Drawing.Color.Transparent
        Me.CongGenderMale.Location = New System.Drawing.Point(3, 0)
        Me.CongGenderMale.Name = "CongGenderMale"
        Me.CongGenderMale.Size = New System.Drawing.Size(34, 17)
        Me.CongGenderMale.TabIndex = 53
        Me.CongGenderMale.Text = "M"
        Me.CongGenderMale.UseVisualStyleBackColor = False
        '
        'CongBirthDate
        '
        Me.CongBirthDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CongBirthDate.Location = New System.Drawing.Point(153, 162)
        Me.CongBirthDate.MaxLength = 10
        Me.CongBirthDate.Name = "CongBirthDate"
        Me.CongBirthDate.Size = New System.Drawing.Size(67, 20)
        Me.CongBirthDate.TabIndex = 12
        Me.CongBirthDate.Tag = "Birthday"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Location = New System.Drawing.Point(150, 146)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(71, 13)
        Me.Label74.TabIndex = 49
        Me.Label74.Text = "Birthday/date"
        '
        'SignedBook
        '
        Me.SignedBook.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SignedBook.Location = New System.Drawing.Point(122, 78)
        Me.SignedBook.Margin = New System.Windows.Forms.Padding(0)
        Me.SignedBook.MaxLength = 10
        Me.SignedBook.Name = "SignedBook"
        Me.SignedBook.Size = New System.Drawing.Size(65, 20)
        Me.SignedBook.TabIndex = 6
        Me.SignedBook.Tag = "Signed Book"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(0, 185)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(35, 13)
        Me.Label35.TabIndex = 42
        Me.Label35.Text = "Notes"
        '
        'CongNotes
        '
        Me.CongNotes.AcceptsReturn = True
        Me.CongNotes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CongNotes.Location = New System.Drawing.Point(3, 201)
        Me.CongNotes.Multiline = True
        Me.CongNotes.Name = "CongNotes"
        Me.CongNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CongNotes.Size = New System.Drawing.Size(218, 47)
        Me.CongNotes.TabIndex = 13
        '
        'Primary
        '
        Me.Primary.AutoSize = True
        Me.Primary.BackColor = System.Drawing.Color.Transparent
        Me.Primary.Location = New System.Drawing.Point(4, 3)
        Me.Primary.Name = "Primary"
        Me.Primary.Size = New System.Drawing.Size(60, 17)
        Me.Primary.TabIndex = 31
        Me.Primary.TabStop = False
        Me.Primary.Text = "Primary"
        Me.Primary.UseVisualStyleBackColor = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(1, 146)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(56, 13)
        Me.Label25.TabIndex = 30
        Me.Label25.Text = "Profession"
        '
        'Profession
        '
        Me.Profession.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Profession.FormattingEnabled = True
        Me.Profession.Location = New System.Drawing.Point(3, 162)
        Me.Profession.Name = "Profession"
        Me.Profession.Size = New System.Drawing.Size(142, 21)
        Me.Profession.TabIndex = 11
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(319, 62)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(31, 13)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Term"
        '
        'Term
        '
        Me.Term.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Term.Location = New System.Drawing.Point(322, 78)
        Me.Term.Margin = New System.Windows.Forms.Padding(0)
        Me.Term.MaxLength = 4
        Me.Term.Name = "Term"
        Me.Term.Size = New System.Drawing.Size(32, 20)
        Me.Term.TabIndex = 8
        Me.Term.Tag = "Term Year"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(119, 62)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(68, 13)
        Me.Label23.TabIndex = 26
        Me.Label23.Text = "Signed Book"
        '
        'AffiliationYearLabel
        '
        Me.AffiliationYearLabel.AutoSize = True
        Me.AffiliationYearLabel.BackColor = System.Drawing.Color.Transparent
        Me.AffiliationYearLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AffiliationYearLabel.Location = New System.Drawing.Point(86, 62)
        Me.AffiliationYearLabel.Name = "AffiliationYearLabel"
        Me.AffiliationYearLabel.Size = New System.Drawing.Size(29, 13)
        Me.AffiliationYearLabel.TabIndex = 24
        Me.AffiliationYearLabel.Text = "Year"
        '
        'AffiliationYear
        '
        Me.AffiliationYear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AffiliationYear.Location = New System.Drawing.Point(89, 78)
        Me.AffiliationYear.Margin = New System.Windows.Forms.Padding(0)
        Me.AffiliationYear.MaxLength = 4
        Me.AffiliationYear.Name = "AffiliationYear"
        Me.AffiliationYear.Size = New System.Drawing.Size(32, 20)
        Me.AffiliationYear.TabIndex = 5
        Me.AffiliationYear.Tag = "Affiliation Year"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(100, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(73, 13)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Email Address"
        '
        'CongEmail
        '
        Me.CongEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CongEmail.Location = New System.Drawing.Point(103, 121)
        Me.CongEmail.Name = "CongEmail"
        Me.CongEmail.Size = New System.Drawing.Size(183, 20)
        Me.CongEmail.TabIndex = 10
        Me.CongEmail.Tag = "Email Address"
        '
        'AffiliationLabel
        '
        Me.AffiliationLabel.AutoSize = True
        Me.AffiliationLabel.BackColor = System.Drawing.Color.Transparent
        Me.AffiliationLabel.Location = New System.Drawing.Point(1, 62)
        Me.AffiliationLabel.Name = "AffiliationLabel"
        Me.AffiliationLabel.Size = New System.Drawing.Size(49, 13)
        Me.AffiliationLabel.TabIndex = 20
        Me.AffiliationLabel.Text = "Affiliation"
        '
        'Affiliation
        '
        Me.Affiliation.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Affiliation.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Affiliation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Affiliation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Affiliation.FormattingEnabled = True
        Me.Affiliation.Location = New System.Drawing.Point(4, 78)
        Me.Affiliation.Margin = New System.Windows.Forms.Padding(0)
        Me.Affiliation.Name = "Affiliation"
        Me.Affiliation.Size = New System.Drawing.Size(84, 21)
        Me.Affiliation.TabIndex = 4
        Me.Affiliation.Tag = "Affiliation"
        '
        'LastNameLabel
        '
        Me.LastNameLabel.AutoSize = True
        Me.LastNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.LastNameLabel.Location = New System.Drawing.Point(131, 23)
        Me.LastNameLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.LastNameLabel.Name = "LastNameLabel"
        Me.LastNameLabel.Size = New System.Drawing.Size(58, 13)
        Me.LastNameLabel.TabIndex = 17
        Me.LastNameLabel.Text = "Last Name"
        '
        'LastName
        '
        Me.LastName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LastName.Location = New System.Drawing.Point(134, 39)
        Me.LastName.Margin = New System.Windows.Forms.Padding(0)
        Me.LastName.Name = "LastName"
        Me.LastName.Size = New System.Drawing.Size(105, 20)
        Me.LastName.TabIndex = 2
        Me.LastName.Tag = "Last Name"
        '
        'PersonalPhone
        '
        Me.PersonalPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PersonalPhone.Location = New System.Drawing.Point(4, 121)
        Me.PersonalPhone.Name = "PersonalPhone"
        Me.PersonalPhone.Size = New System.Drawing.Size(93, 20)
        Me.PersonalPhone.TabIndex = 9
        Me.PersonalPhone.Tag = "Personal Phone"
        '
        'FirstName
        '
        Me.FirstName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FirstName.Location = New System.Drawing.Point(39, 39)
        Me.FirstName.Margin = New System.Windows.Forms.Padding(0)
        Me.FirstName.Name = "FirstName"
        Me.FirstName.Size = New System.Drawing.Size(91, 20)
        Me.FirstName.TabIndex = 1
        Me.FirstName.Tag = "First Name"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(193, 62)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Position/Office"
        '
        'Position
        '
        Me.Position.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Position.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Position.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Position.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Position.FormattingEnabled = True
        Me.Position.Location = New System.Drawing.Point(195, 77)
        Me.Position.Margin = New System.Windows.Forms.Padding(0)
        Me.Position.Name = "Position"
        Me.Position.Size = New System.Drawing.Size(126, 21)
        Me.Position.TabIndex = 7
        Me.Position.Tag = "Position/Office"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(1, 105)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 13)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Personal Phone"
        '
        'FirstNameLabel
        '
        Me.FirstNameLabel.AutoSize = True
        Me.FirstNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.FirstNameLabel.Location = New System.Drawing.Point(36, 23)
        Me.FirstNameLabel.Name = "FirstNameLabel"
        Me.FirstNameLabel.Size = New System.Drawing.Size(57, 13)
        Me.FirstNameLabel.TabIndex = 10
        Me.FirstNameLabel.Text = "First Name"
        '
        'SchoolInfoPanel
        '
        Me.SchoolInfoPanel.Controls.Add(Me.Label27)
        Me.SchoolInfoPanel.Controls.Add(Me.Label26)
        Me.SchoolInfoPanel.Controls.Add(Me.CongGrade)
        Me.SchoolInfoPanel.Controls.Add(Me.CongSchool)
        Me.SchoolInfoPanel.Location = New System.Drawing.Point(227, 147)
        Me.SchoolInfoPanel.Name = "SchoolInfoPanel"
        Me.SchoolInfoPanel.Size = New System.Drawing.Size(201, 39)
        Me.SchoolInfoPanel.TabIndex = 79
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(-3, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(36, 13)
        Me.Label27.TabIndex = 83
        Me.Label27.Text = "Grade"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(38, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 13)
        Me.Label26.TabIndex = 59
        Me.Label26.Text = "School"
        '
        'CongGrade
        '
        Me.CongGrade.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CongGrade.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CongGrade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CongGrade.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CongGrade.FormattingEnabled = True
        Me.CongGrade.Location = New System.Drawing.Point(0, 15)
        Me.CongGrade.Margin = New System.Windows.Forms.Padding(0)
        Me.CongGrade.Name = "CongGrade"
        Me.CongGrade.Size = New System.Drawing.Size(40, 21)
        Me.CongGrade.TabIndex = 81
        Me.CongGrade.TabStop = False
        Me.CongGrade.Tag = "Affiliation"
        '
        'CongSchool
        '
        Me.CongSchool.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CongSchool.Location = New System.Drawing.Point(41, 16)
        Me.CongSchool.Name = "CongSchool"
        Me.CongSchool.Size = New System.Drawing.Size(142, 20)
        Me.CongSchool.TabIndex = 82
        Me.CongSchool.TabStop = False
        '
        'DeleteChildButton
        '
        Me.DeleteChildButton.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteChildButton.Location = New System.Drawing.Point(52, 261)
        Me.DeleteChildButton.Name = "DeleteChildButton"
        Me.DeleteChildButton.Size = New System.Drawing.Size(55, 22)
        Me.DeleteChildButton.TabIndex = 7
        Me.DeleteChildButton.TabStop = False
        Me.DeleteChildButton.Text = "Remove"
        Me.DeleteChildButton.UseVisualStyleBackColor = False
        '
        'DeleteCongregantButton
        '
        Me.DeleteCongregantButton.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteCongregantButton.Location = New System.Drawing.Point(52, 150)
        Me.DeleteCongregantButton.Name = "DeleteCongregantButton"
        Me.DeleteCongregantButton.Size = New System.Drawing.Size(55, 22)
        Me.DeleteCongregantButton.TabIndex = 6
        Me.DeleteCongregantButton.TabStop = False
        Me.DeleteCongregantButton.Text = "Remove"
        Me.DeleteCongregantButton.UseVisualStyleBackColor = False
        '
        'AddChildButton
        '
        Me.AddChildButton.BackColor = System.Drawing.SystemColors.Control
        Me.AddChildButton.Location = New System.Drawing.Point(5, 261)
        Me.AddChildButton.Name = "AddChildButton"
        Me.AddChildButton.Size = New System.Drawing.Size(45, 22)
        Me.AddChildButton.TabIndex = 5
        Me.AddChildButton.TabStop = False
        Me.AddChildButton.Text = "Add"
        Me.AddChildButton.UseVisualStyleBackColor = False
        '
        'AddCongregantButton
        '
        Me.AddCongregantButton.BackColor = System.Drawing.SystemColors.Control
        Me.AddCongregantButton.Location = New System.Drawing.Point(5, 150)
        Me.AddCongregantButton.Name = "AddCongregantButton"
        Me.AddCongregantButton.Size = New System.Drawing.Size(45, 22)
        Me.AddCongregantButton.TabIndex = 4
        Me.AddCongregantButton.TabStop = False
        Me.AddCongregantButton.Text = "Add"
        Me.AddCongregantButton.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(5, 177)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Children"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(3, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Congregants"
        '
        'ChildrenList
        '
        Me.ChildrenList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChildrenList.FormattingEnabled = True
        Me.ChildrenList.Location = New System.Drawing.Point(5, 192)
        Me.ChildrenList.Name = "ChildrenList"
        Me.ChildrenList.Size = New System.Drawing.Size(149, 69)
        Me.ChildrenList.TabIndex = 1
        Me.ChildrenList.TabStop = False
        '
        'CongregantsList
        '
        Me.CongregantsList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CongregantsList.FormattingEnabled = True
        Me.CongregantsList.Location = New System.Drawing.Point(5, 81)
        Me.CongregantsList.Name = "CongregantsList"
        Me.CongregantsList.Size = New System.Drawing.Size(149, 69)
        Me.CongregantsList.TabIndex = 0
        Me.CongregantsList.TabStop = False
        '
        'OrganizationPage
        '
        Me.OrganizationPage.BackColor = System.Drawing.Color.White
        Me.OrganizationPage.Controls.Add(Me.ToolStrip2)
        Me.OrganizationPage.Controls.Add(Me.OrganizationInfoPanel)
        Me.OrganizationPage.Controls.Add(Me.OrgName)
        Me.OrganizationPage.Controls.Add(Me.Label3)
        Me.OrganizationPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrganizationPage.Location = New System.Drawing.Point(4, 22)
        Me.OrganizationPage.Margin = New System.Windows.Forms.Padding(0)
        Me.OrganizationPage.Name = "OrganizationPage"
        Me.OrganizationPage.Size = New System.Drawing.Size(626, 448)
        Me.OrganizationPage.TabIndex = 3
        Me.OrganizationPage.Tag = ""
        Me.OrganizationPage.Text = "Organization"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AllowMerge = False
        Me.ToolStrip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ORG_SaveButton, Me.ORG_CancelButton, Me.PrintScreenButton2})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.ShowItemToolTips = False
        Me.ToolStrip2.Size = New System.Drawing.Size(626, 25)
        Me.ToolStrip2.TabIndex = 22
        Me.ToolStrip2.Text = "ToolStrip1"
        '
        'ORG_SaveButton
        '
        Me.ORG_SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ORG_SaveButton.Image = CType(resources.GetObject("ORG_SaveButton.Image"), System.Drawing.Image)
        Me.ORG_SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ORG_SaveButton.Name = "ORG_SaveButton"
        Me.ORG_SaveButton.Size = New System.Drawing.Size(36, 22)
        Me.ORG_SaveButton.Text = "Save"
        '
        'ORG_CancelButton
        '
        Me.ORG_CancelButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ORG_CancelButton.Image = CType(resources.GetObject("ORG_CancelButton.Image"), System.Drawing.Image)
        Me.ORG_CancelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ORG_CancelButton.Name = "ORG_CancelButton"
        Me.ORG_CancelButton.Size = New System.Drawing.Size(44, 22)
        Me.ORG_CancelButton.Text = "Cancel"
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
        'OrganizationInfoPanel
        '
        Me.OrganizationInfoPanel.BackColor = System.Drawing.Color.Transparent
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgPaperStatements)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label11)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgEmail)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label10)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgContact)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label4)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgPhone)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label9)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label8)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgZip)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgState)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label7)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgCity)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgAddress)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label6)
        Me.OrganizationInfoPanel.Controls.Add(Me.Label5)
        Me.OrganizationInfoPanel.Controls.Add(Me.OrgType)
        Me.OrganizationInfoPanel.Location = New System.Drawing.Point(4, 72)
        Me.OrganizationInfoPanel.Name = "OrganizationInfoPanel"
        Me.OrganizationInfoPanel.Size = New System.Drawing.Size(322, 285)
        Me.OrganizationInfoPanel.TabIndex = 0
        '
        'OrgPaperStatements
        '
        Me.OrgPaperStatements.AutoSize = True
        Me.OrgPaperStatements.BackColor = System.Drawing.Color.Transparent
        Me.OrgPaperStatements.Location = New System.Drawing.Point(4, 258)
        Me.OrgPaperStatements.Name = "OrgPaperStatements"
        Me.OrgPaperStatements.Size = New System.Drawing.Size(108, 17)
        Me.OrgPaperStatements.TabIndex = 64
        Me.OrgPaperStatements.TabStop = False
        Me.OrgPaperStatements.Text = "Paper statements"
        Me.OrgPaperStatements.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(1, 207)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 13)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Email Address"
        '
        'OrgEmail
        '
        Me.OrgEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgEmail.Location = New System.Drawing.Point(4, 223)
        Me.OrgEmail.Name = "OrgEmail"
        Me.OrgEmail.Size = New System.Drawing.Size(313, 20)
        Me.OrgEmail.TabIndex = 9
        Me.OrgEmail.Tag = "Email Address"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(1, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Telephone"
        '
        'OrgContact
        '
        Me.OrgContact.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgContact.Location = New System.Drawing.Point(4, 67)
        Me.OrgContact.Name = "OrgContact"
        Me.OrgContact.Size = New System.Drawing.Size(313, 20)
        Me.OrgContact.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(1, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Contact"
        '
        'OrgPhone
        '
        Me.OrgPhone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgPhone.Location = New System.Drawing.Point(4, 184)
        Me.OrgPhone.Name = "OrgPhone"
        Me.OrgPhone.Size = New System.Drawing.Size(174, 20)
        Me.OrgPhone.TabIndex = 8
        Me.OrgPhone.Tag = "Telephone"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(223, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Zip Code"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(1, 129)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "City"
        '
        'OrgZip
        '
        Me.OrgZip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgZip.Location = New System.Drawing.Point(223, 145)
        Me.OrgZip.MaxLength = 10
        Me.OrgZip.Name = "OrgZip"
        Me.OrgZip.Size = New System.Drawing.Size(94, 20)
        Me.OrgZip.TabIndex = 7
        Me.OrgZip.Tag = "Zip Code"
        '
        'OrgState
        '
        Me.OrgState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgState.Location = New System.Drawing.Point(186, 145)
        Me.OrgState.MaxLength = 2
        Me.OrgState.Name = "OrgState"
        Me.OrgState.Size = New System.Drawing.Size(31, 20)
        Me.OrgState.TabIndex = 6
        Me.OrgState.Tag = "State"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(183, 129)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "State"
        '
        'OrgCity
        '
        Me.OrgCity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgCity.Location = New System.Drawing.Point(4, 145)
        Me.OrgCity.Name = "OrgCity"
        Me.OrgCity.Size = New System.Drawing.Size(174, 20)
        Me.OrgCity.TabIndex = 5
        '
        'OrgAddress
        '
        Me.OrgAddress.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgAddress.Location = New System.Drawing.Point(4, 106)
        Me.OrgAddress.Name = "OrgAddress"
        Me.OrgAddress.Size = New System.Drawing.Size(313, 20)
        Me.OrgAddress.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(1, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Street Address"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(1, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Type"
        '
        'OrgType
        '
        Me.OrgType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.OrgType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.OrgType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OrgType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgType.FormattingEnabled = True
        Me.OrgType.Location = New System.Drawing.Point(4, 24)
        Me.OrgType.Name = "OrgType"
        Me.OrgType.Size = New System.Drawing.Size(176, 21)
        Me.OrgType.TabIndex = 2
        Me.OrgType.Tag = "Type"
        '
        'OrgName
        '
        Me.OrgName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrgName.Location = New System.Drawing.Point(8, 46)
        Me.OrgName.Name = "OrgName"
        Me.OrgName.Size = New System.Drawing.Size(313, 20)
        Me.OrgName.TabIndex = 1
        Me.OrgName.Tag = "Organization"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Organization / Name"
        '
        'ContributionsPage
        '
        Me.ContributionsPage.BackColor = System.Drawing.Color.White
        Me.ContributionsPage.Controls.Add(Me.ReassignTransactionsButton)
        Me.ContributionsPage.Controls.Add(Me.SelectDonorLabel)
        Me.ContributionsPage.Controls.Add(Me.SelectDonor)
        Me.ContributionsPage.Controls.Add(Me.ToolStrip3)
        Me.ContributionsPage.Controls.Add(Me.NoTransactionsMessage)
        Me.ContributionsPage.Controls.Add(Me.AutoPayMessage)
        Me.ContributionsPage.Controls.Add(Me.HistoryMessage)
        Me.ContributionsPage.Controls.Add(Me.SummaryMessage)
        Me.ContributionsPage.Controls.Add(Me.ShowAllTransactionsButton)
        Me.ContributionsPage.Controls.Add(Me.Label17)
        Me.ContributionsPage.Controls.Add(Me.Label16)
        Me.ContributionsPage.Controls.Add(Me.ContribsHistory)
        Me.ContributionsPage.Controls.Add(Me.ContribsSummary)
        Me.ContributionsPage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContributionsPage.Location = New System.Drawing.Point(4, 22)
        Me.ContributionsPage.Margin = New System.Windows.Forms.Padding(0)
        Me.ContributionsPage.Name = "ContributionsPage"
        Me.ContributionsPage.Size = New System.Drawing.Size(626, 448)
        Me.ContributionsPage.TabIndex = 1
        Me.ContributionsPage.Tag = ""
        Me.ContributionsPage.Text = "Contributions"
        '
        'ReassignTransactionsButton
        '
        Me.ReassignTransactionsButton.BackColor = System.Drawing.SystemColors.Control
        Me.ReassignTransactionsButton.Location = New System.Drawing.Point(384, 26)
        Me.ReassignTransactionsButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ReassignTransactionsButton.Name = "ReassignTransactionsButton"
        Me.ReassignTransactionsButton.Size = New System.Drawing.Size(60, 22)
        Me.ReassignTransactionsButton.TabIndex = 79
        Me.ReassignTransactionsButton.TabStop = False
        Me.ReassignTransactionsButton.Text = "Reassign"
        Me.ReassignTransactionsButton.UseVisualStyleBackColor = False
        '
        'SelectDonorLabel
        '
        Me.SelectDonorLabel.AutoSize = True
        Me.SelectDonorLabel.BackColor = System.Drawing.Color.Transparent
        Me.SelectDonorLabel.Location = New System.Drawing.Point(6, 29)
        Me.SelectDonorLabel.Name = "SelectDonorLabel"
        Me.SelectDonorLabel.Size = New System.Drawing.Size(59, 13)
        Me.SelectDonorLabel.TabIndex = 78
        Me.SelectDonorLabel.Text = "This Donor"
        '
        'SelectDonor
        '
        Me.SelectDonor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectDonor.FormattingEnabled = True
        Me.SelectDonor.Location = New System.Drawing.Point(74, 26)
        Me.SelectDonor.Name = "SelectDonor"
        Me.SelectDonor.Size = New System.Drawing.Size(305, 21)
        Me.SelectDonor.TabIndex = 77
        Me.SelectDonor.TabStop = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.AllowMerge = False
        Me.ToolStrip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip3.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContribButton, Me.PledgeButton, Me.AutoPayButton, Me.C_StatementSeparator, Me.HouseholdStatementDropDownList, Me.OrganizationStatementDropDownList, Me.PrintScreenButton3})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.ShowItemToolTips = False
        Me.ToolStrip3.Size = New System.Drawing.Size(626, 25)
        Me.ToolStrip3.TabIndex = 76
        Me.ToolStrip3.Text = "ToolStrip1"
        '
        'ContribButton
        '
        Me.ContribButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ContribButton.Image = CType(resources.GetObject("ContribButton.Image"), System.Drawing.Image)
        Me.ContribButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ContribButton.Name = "ContribButton"
        Me.ContribButton.Size = New System.Drawing.Size(89, 22)
        Me.ContribButton.Text = "Add Contribution"
        '
        'PledgeButton
        '
        Me.PledgeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PledgeButton.Image = CType(resources.GetObject("PledgeButton.Image"), System.Drawing.Image)
        Me.PledgeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PledgeButton.Name = "PledgeButton"
        Me.PledgeButton.Size = New System.Drawing.Size(66, 22)
        Me.PledgeButton.Text = "Add Pledge"
        '
        'AutoPayButton
        '
        Me.AutoPayButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AutoPayButton.Image = CType(resources.GetObject("AutoPayButton.Image"), System.Drawing.Image)
        Me.AutoPayButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutoPayButton.Name = "AutoPayButton"
        Me.AutoPayButton.Size = New System.Drawing.Size(102, 22)
        Me.AutoPayButton.Text = "Automatic Payment"
        '
        'C_StatementSeparator
        '
        Me.C_StatementSeparator.Name = "C_StatementSeparator"
        Me.C_StatementSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'HouseholdStatementDropDownList
        '
        Me.HouseholdStatementDropDownList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HouseholdStatementDropDownList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HouseholdStatementDropDownList.Image = CType(resources.GetObject("HouseholdStatementDropDownList.Image"), System.Drawing.Image)
        Me.HouseholdStatementDropDownList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HouseholdStatementDropDownList.Name = "HouseholdStatementDropDownList"
        Me.HouseholdStatementDropDownList.Size = New System.Drawing.Size(114, 22)
        Me.HouseholdStatementDropDownList.Text = "(create a statement)"
        '
        'OrganizationStatementDropDownList
        '
        Me.OrganizationStatementDropDownList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.OrganizationStatementDropDownList.Image = CType(resources.GetObject("OrganizationStatementDropDownList.Image"), System.Drawing.Image)
        Me.OrganizationStatementDropDownList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OrganizationStatementDropDownList.Name = "OrganizationStatementDropDownList"
        Me.OrganizationStatementDropDownList.Size = New System.Drawing.Size(114, 22)
        Me.OrganizationStatementDropDownList.Text = "(create a statement)"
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
        'NoTransactionsMessage
        '
        Me.NoTransactionsMessage.AutoSize = True
        Me.NoTransactionsMessage.BackColor = System.Drawing.Color.Transparent
        Me.NoTransactionsMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoTransactionsMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NoTransactionsMessage.Location = New System.Drawing.Point(197, 50)
        Me.NoTransactionsMessage.Name = "NoTransactionsMessage"
        Me.NoTransactionsMessage.Size = New System.Drawing.Size(139, 13)
        Me.NoTransactionsMessage.TabIndex = 75
        Me.NoTransactionsMessage.Text = "No Transactions Found"
        '
        'AutoPayMessage
        '
        Me.AutoPayMessage.AutoSize = True
        Me.AutoPayMessage.BackColor = System.Drawing.Color.Transparent
        Me.AutoPayMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoPayMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AutoPayMessage.Location = New System.Drawing.Point(346, 50)
        Me.AutoPayMessage.Name = "AutoPayMessage"
        Me.AutoPayMessage.Size = New System.Drawing.Size(168, 13)
        Me.AutoPayMessage.TabIndex = 74
        Me.AutoPayMessage.Text = "Automatic Payment is Active"
        '
        'HistoryMessage
        '
        Me.HistoryMessage.AutoSize = True
        Me.HistoryMessage.BackColor = System.Drawing.Color.Transparent
        Me.HistoryMessage.Location = New System.Drawing.Point(62, 217)
        Me.HistoryMessage.Name = "HistoryMessage"
        Me.HistoryMessage.Size = New System.Drawing.Size(41, 13)
        Me.HistoryMessage.TabIndex = 73
        Me.HistoryMessage.Text = "since..."
        '
        'SummaryMessage
        '
        Me.SummaryMessage.AutoSize = True
        Me.SummaryMessage.BackColor = System.Drawing.Color.Transparent
        Me.SummaryMessage.Location = New System.Drawing.Point(62, 53)
        Me.SummaryMessage.Name = "SummaryMessage"
        Me.SummaryMessage.Size = New System.Drawing.Size(41, 13)
        Me.SummaryMessage.TabIndex = 72
        Me.SummaryMessage.Text = "since..."
        '
        'ShowAllTransactionsButton
        '
        Me.ShowAllTransactionsButton.BackColor = System.Drawing.SystemColors.Control
        Me.ShowAllTransactionsButton.Location = New System.Drawing.Point(560, 47)
        Me.ShowAllTransactionsButton.Margin = New System.Windows.Forms.Padding(1)
        Me.ShowAllTransactionsButton.Name = "ShowAllTransactionsButton"
        Me.ShowAllTransactionsButton.Size = New System.Drawing.Size(57, 22)
        Me.ShowAllTransactionsButton.TabIndex = 46
        Me.ShowAllTransactionsButton.TabStop = False
        Me.ShowAllTransactionsButton.Text = "Show All"
        Me.ShowAllTransactionsButton.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(6, 217)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "History"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(6, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(50, 13)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Summary"
        '
        'ContribsHistory
        '
        Me.ContribsHistory.AutoArrange = False
        Me.ContribsHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.HistoryDate, Me.HistoryTypeRef, Me.HistoryTotal, Me.HistoryFund, Me.HistoryAmount, Me.HistoryMemo})
        Me.ContribsHistory.ContextMenuStrip = Me.TransactionsPopupMenu
        Me.ContribsHistory.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ContribsHistory.FullRowSelect = True
        Me.ContribsHistory.Location = New System.Drawing.Point(6, 233)
        Me.ContribsHistory.Name = "ContribsHistory"
        Me.ContribsHistory.Size = New System.Drawing.Size(614, 212)
        Me.ContribsHistory.TabIndex = 1
        Me.ContribsHistory.TabStop = False
        Me.ContribsHistory.UseCompatibleStateImageBehavior = False
        Me.ContribsHistory.View = System.Windows.Forms.View.Details
        '
        'HistoryDate
        '
        Me.HistoryDate.Text = "DATE"
        Me.HistoryDate.Width = 70
        '
        'HistoryTypeRef
        '
        Me.HistoryTypeRef.Text = "TYPE/REF"
        Me.HistoryTypeRef.Width = 100
        '
        'HistoryTotal
        '
        Me.HistoryTotal.Text = "TOTAL"
        Me.HistoryTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HistoryTotal.Width = 70
        '
        'HistoryFund
        '
        Me.HistoryFund.Text = "FUND"
        Me.HistoryFund.Width = 150
        '
        'HistoryAmount
        '
        Me.HistoryAmount.Text = "AMOUNT"
        Me.HistoryAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.HistoryAmount.Width = 70
        '
        'HistoryMemo
        '
        Me.HistoryMemo.Text = "MEMO"
        Me.HistoryMemo.Width = 130
        '
        'TransactionsPopupMenu
        '
        Me.TransactionsPopupMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransactionsPopup_Fee, Me.TransactionsPopup_DepositInfo, Me.TransactionsPopup_AckDate, Me.TransactionsPopup_ViewEdit, Me.TransactionsPopup_Remove, Me.TransactionsPopop_ReverseOut})
        Me.TransactionsPopupMenu.Name = "TransactionsPopupMenu"
        Me.TransactionsPopupMenu.ShowImageMargin = False
        Me.TransactionsPopupMenu.ShowItemToolTips = False
        Me.TransactionsPopupMenu.Size = New System.Drawing.Size(173, 136)
        '
        'TransactionsPopup_Fee
        '
        Me.TransactionsPopup_Fee.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TransactionsPopup_Fee.Name = "TransactionsPopup_Fee"
        Me.TransactionsPopup_Fee.Size = New System.Drawing.Size(172, 22)
        Me.TransactionsPopup_Fee.Text = "fee"
        '
        'TransactionsPopup_DepositInfo
        '
        Me.TransactionsPopup_DepositInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TransactionsPopup_DepositInfo.Name = "TransactionsPopup_DepositInfo"
        Me.TransactionsPopup_DepositInfo.Size = New System.Drawing.Size(172, 22)
        Me.TransactionsPopup_DepositInfo.Text = "deposit info"
        '
        'TransactionsPopup_AckDate
        '
        Me.TransactionsPopup_AckDate.Name = "TransactionsPopup_AckDate"
        Me.TransactionsPopup_AckDate.Size = New System.Drawing.Size(172, 22)
        Me.TransactionsPopup_AckDate.Text = "ack date"
        '
        'TransactionsPopup_ViewEdit
        '
        Me.TransactionsPopup_ViewEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TransactionsPopup_ViewEdit.Name = "TransactionsPopup_ViewEdit"
        Me.TransactionsPopup_ViewEdit.Size = New System.Drawing.Size(172, 22)
        Me.TransactionsPopup_ViewEdit.Text = "View/edit transaction"
        '
        'TransactionsPopup_Remove
        '
        Me.TransactionsPopup_Remove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TransactionsPopup_Remove.Name = "TransactionsPopup_Remove"
        Me.TransactionsPopup_Remove.Size = New System.Drawing.Size(172, 22)
        Me.TransactionsPopup_Remove.Text = "Remove transaction"
        '
        'TransactionsPopop_ReverseOut
        '
        Me.TransactionsPopop_ReverseOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TransactionsPopop_ReverseOut.Name = "TransactionsPopop_ReverseOut"
        Me.TransactionsPopop_ReverseOut.Size = New System.Drawing.Size(172, 22)
        Me.TransactionsPopop_ReverseOut.Text = "Reverse out transaction"
        '
        'ContribsSummary
        '
        Me.ContribsSummary.AutoArrange = False
        Me.ContribsSummary.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SummaryFund, Me.SummaryPledge, Me.SummaryPaid, Me.SummaryUnpaid, Me.SummaryNote})
        Me.ContribsSummary.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ContribsSummary.FullRowSelect = True
        Me.ContribsSummary.Location = New System.Drawing.Point(6, 69)
        Me.ContribsSummary.MultiSelect = False
        Me.ContribsSummary.Name = "ContribsSummary"
        Me.ContribsSummary.Size = New System.Drawing.Size(614, 144)
        Me.ContribsSummary.TabIndex = 0
        Me.ContribsSummary.TabStop = False
        Me.ContribsSummary.UseCompatibleStateImageBehavior = False
        Me.ContribsSummary.View = System.Windows.Forms.View.Details
        '
        'SummaryFund
        '
        Me.SummaryFund.Text = "FUND"
        Me.SummaryFund.Width = 190
        '
        'SummaryPledge
        '
        Me.SummaryPledge.Text = "PLEDGE"
        Me.SummaryPledge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SummaryPledge.Width = 70
        '
        'SummaryPaid
        '
        Me.SummaryPaid.Text = "PAID"
        Me.SummaryPaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SummaryPaid.Width = 80
        '
        'SummaryUnpaid
        '
        Me.SummaryUnpaid.Text = "UNPAID"
        Me.SummaryUnpaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SummaryUnpaid.Width = 80
        '
        'SummaryNote
        '
        Me.SummaryNote.Text = ""
        Me.SummaryNote.Width = 170
        '
        'ChildFramePage
        '
        Me.ChildFramePage.Controls.Add(Me.ChildPanel)
        Me.ChildFramePage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChildFramePage.Location = New System.Drawing.Point(4, 22)
        Me.ChildFramePage.Name = "ChildFramePage"
        Me.ChildFramePage.Padding = New System.Windows.Forms.Padding(3)
        Me.ChildFramePage.Size = New System.Drawing.Size(626, 448)
        Me.ChildFramePage.TabIndex = 4
        Me.ChildFramePage.Text = "TabPage1"
        Me.ChildFramePage.UseVisualStyleBackColor = True
        '
        'ChildPanel
        '
        Me.ChildPanel.BackColor = System.Drawing.Color.White
        Me.ChildPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChildPanel.Controls.Add(Me.Label15)
        Me.ChildPanel.Controls.Add(Me.ChildEmail)
        Me.ChildPanel.Controls.Add(Me.Label53)
        Me.ChildPanel.Controls.Add(Me.Grade)
        Me.ChildPanel.Controls.Add(Me.REGroupBox)
        Me.ChildPanel.Controls.Add(Me.AssociatedHousehold)
        Me.ChildPanel.Controls.Add(Me.ChildCheckListMenu)
        Me.ChildPanel.Controls.Add(Me.Label81)
        Me.ChildPanel.Controls.Add(Me.ChildSuffix)
        Me.ChildPanel.Controls.Add(Me.Label78)
        Me.ChildPanel.Controls.Add(Me.ChildGender)
        Me.ChildPanel.Controls.Add(Me.Label76)
        Me.ChildPanel.Controls.Add(Me.ChildBirthDate)
        Me.ChildPanel.Controls.Add(Me.Label54)
        Me.ChildPanel.Controls.Add(Me.School)
        Me.ChildPanel.Controls.Add(Me.Label52)
        Me.ChildPanel.Controls.Add(Me.ChildNotes)
        Me.ChildPanel.Controls.Add(Me.Label57)
        Me.ChildPanel.Controls.Add(Me.Alert)
        Me.ChildPanel.Controls.Add(Me.Label61)
        Me.ChildPanel.Controls.Add(Me.ChildLastName)
        Me.ChildPanel.Controls.Add(Me.ChildFirstName)
        Me.ChildPanel.Controls.Add(Me.Label64)
        Me.ChildPanel.Location = New System.Drawing.Point(160, 3)
        Me.ChildPanel.Name = "ChildPanel"
        Me.ChildPanel.Size = New System.Drawing.Size(454, 254)
        Me.ChildPanel.TabIndex = 9
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(3, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(73, 13)
        Me.Label15.TabIndex = 86
        Me.Label15.Text = "Email Address"
        '
        'ChildEmail
        '
        Me.ChildEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChildEmail.Location = New System.Drawing.Point(6, 120)
        Me.ChildEmail.Name = "ChildEmail"
        Me.ChildEmail.Size = New System.Drawing.Size(183, 20)
        Me.ChildEmail.TabIndex = 5
        Me.ChildEmail.Tag = "Email Address"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Location = New System.Drawing.Point(247, 104)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(40, 13)
        Me.Label53.TabIndex = 84
        Me.Label53.Text = "School"
        '
        'Grade
        '
        Me.Grade.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.Grade.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Grade.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Grade.FormattingEnabled = True
        Me.Grade.Location = New System.Drawing.Point(202, 120)
        Me.Grade.Margin = New System.Windows.Forms.Padding(0)
        Me.Grade.Name = "Grade"
        Me.Grade.Size = New System.Drawing.Size(40, 21)
        Me.Grade.TabIndex = 6
        Me.Grade.Tag = "Affiliation"
        '
        'REGroupBox
        '
        Me.REGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.REGroupBox.Controls.Add(Me.Label56)
        Me.REGroupBox.Controls.Add(Me.COAYear)
        Me.REGroupBox.Controls.Add(Me.StartYear)
        Me.REGroupBox.Controls.Add(Me.OWLYear1)
        Me.REGroupBox.Controls.Add(Me.OWLYear2)
        Me.REGroupBox.Controls.Add(Me.OWLYear3)
        Me.REGroupBox.Controls.Add(Me.OWLYear4)
        Me.REGroupBox.Controls.Add(Me.Label60)
        Me.REGroupBox.Controls.Add(Me.Label75)
        Me.REGroupBox.Location = New System.Drawing.Point(247, 148)
        Me.REGroupBox.Name = "REGroupBox"
        Me.REGroupBox.Size = New System.Drawing.Size(180, 100)
        Me.REGroupBox.TabIndex = 82
        Me.REGroupBox.TabStop = False
        Me.REGroupBox.Text = "RE"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Location = New System.Drawing.Point(6, 16)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(51, 13)
        Me.Label56.TabIndex = 67
        Me.Label56.Text = "First Year"
        '
        'COAYear
        '
        Me.COAYear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.COAYear.Location = New System.Drawing.Point(66, 32)
        Me.COAYear.MaxLength = 4
        Me.COAYear.Name = "COAYear"
        Me.COAYear.Size = New System.Drawing.Size(32, 20)
        Me.COAYear.TabIndex = 10
        '
        'StartYear
        '
        Me.StartYear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.StartYear.Location = New System.Drawing.Point(13, 32)
        Me.StartYear.MaxLength = 4
        Me.StartYear.Name = "StartYear"
        Me.StartYear.Size = New System.Drawing.Size(32, 20)
        Me.StartYear.TabIndex = 9
        '
        'OWLYear1
        '
        Me.OWLYear1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OWLYear1.Location = New System.Drawing.Point(13, 71)
        Me.OWLYear1.MaxLength = 4
        Me.OWLYear1.Name = "OWLYear1"
        Me.OWLYear1.Size = New System.Drawing.Size(32, 20)
        Me.OWLYear1.TabIndex = 11
        '
        'OWLYear2
        '
        Me.OWLYear2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OWLYear2.Location = New System.Drawing.Point(54, 71)
        Me.OWLYear2.MaxLength = 4
        Me.OWLYear2.Name = "OWLYear2"
        Me.OWLYear2.Size = New System.Drawing.Size(32, 20)
        Me.OWLYear2.TabIndex = 12
        '
        'OWLYear3
        '
        Me.OWLYear3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OWLYear3.Location = New System.Drawing.Point(95, 71)
        Me.OWLYear3.MaxLength = 4
        Me.OWLYear3.Name = "OWLYear3"
        Me.OWLYear3.Size = New System.Drawing.Size(32, 20)
        Me.OWLYear3.TabIndex = 13
        '
        'OWLYear4
        '
        Me.OWLYear4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OWLYear4.Location = New System.Drawing.Point(136, 71)
        Me.OWLYear4.MaxLength = 4
        Me.OWLYear4.Name = "OWLYear4"
        Me.OWLYear4.Size = New System.Drawing.Size(32, 20)
        Me.OWLYear4.TabIndex = 14
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Location = New System.Drawing.Point(10, 56)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(161, 13)
        Me.Label60.TabIndex = 61
        Me.Label60.Text = "---------------- OWL Years ---------------"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Location = New System.Drawing.Point(59, 16)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(54, 13)
        Me.Label75.TabIndex = 68
        Me.Label75.Text = "COA Year"
        '
        'AssociatedHousehold
        '
        Me.AssociatedHousehold.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AssociatedHousehold.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.AssociatedHousehold.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AssociatedHousehold.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AssociatedHousehold.FormattingEnabled = True
        Me.AssociatedHousehold.Location = New System.Drawing.Point(100, 77)
        Me.AssociatedHousehold.Name = "AssociatedHousehold"
        Me.AssociatedHousehold.Size = New System.Drawing.Size(217, 21)
        Me.AssociatedHousehold.TabIndex = 80
        Me.AssociatedHousehold.TabStop = False
        '
        'ChildCheckListMenu
        '
        Me.ChildCheckListMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChildCheckListMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.ChildCheckListMenu.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ChildCheckListMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ChildCheckListMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ChildCheckListMenu.Location = New System.Drawing.Point(451, 1)
        Me.ChildCheckListMenu.Name = "ChildCheckListMenu"
        Me.ChildCheckListMenu.Size = New System.Drawing.Size(1, 0)
        Me.ChildCheckListMenu.TabIndex = 79
        Me.ChildCheckListMenu.Text = "ToolStrip1"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Location = New System.Drawing.Point(205, 22)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(33, 13)
        Me.Label81.TabIndex = 77
        Me.Label81.Text = "Suffix"
        '
        'ChildSuffix
        '
        Me.ChildSuffix.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChildSuffix.Location = New System.Drawing.Point(208, 38)
        Me.ChildSuffix.Margin = New System.Windows.Forms.Padding(0)
        Me.ChildSuffix.Name = "ChildSuffix"
        Me.ChildSuffix.Size = New System.Drawing.Size(27, 20)
        Me.ChildSuffix.TabIndex = 3
        Me.ChildSuffix.Tag = "Suffix"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Location = New System.Drawing.Point(244, 22)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(42, 13)
        Me.Label78.TabIndex = 75
        Me.Label78.Text = "Gender"
        '
        'ChildGender
        '
        Me.ChildGender.BackColor = System.Drawing.Color.Transparent
        Me.ChildGender.Controls.Add(Me.ChildGenderFemale)
        Me.ChildGender.Controls.Add(Me.ChildGenderMale)
        Me.ChildGender.Location = New System.Drawing.Point(247, 40)
        Me.ChildGender.Margin = New System.Windows.Forms.Padding(0)
        Me.ChildGender.Name = "ChildGender"
        Me.ChildGender.Size = New System.Drawing.Size(70, 20)
        Me.ChildGender.TabIndex = 74
        '
        'ChildGenderFemale
        '
        Me.ChildGenderFemale.AutoSize = True
        Me.ChildGenderFemale.BackColor = System.Drawing.Color.Transparent
        Me.ChildGenderFemale.Location = New System.Drawing.Point(39, 0)
        Me.ChildGenderFemale.Name = "ChildGenderFemale"
        Me.ChildGenderFemale.Size = New System.Drawing.Size(31, 17)
        Me.ChildGenderFemale.TabIndex = 54
        Me.ChildGenderFemale.Text = "F"
        Me.ChildGenderFemale.UseVisualStyleBackColor = False
        '
        'ChildGenderMale
        '
        Me.ChildGenderMale.AutoSize = True
        Me.ChildGenderMale.BackColor = System.Drawing.Color.Transparent
        Me.ChildGenderMale.Location = New System.Drawing.Point(3, 0)
        Me.ChildGenderMale.Name = "ChildGenderMale"
        Me.ChildGenderMale.Size = New System.Drawing.Size(34, 17)
        Me.ChildGenderMale.TabIndex = 53
        Me.ChildGenderMale.Text = "M"
        Me.ChildGenderMale.UseVisualStyleBackColor = False
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Location = New System.Drawing.Point(97, 62)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(113, 13)
        Me.Label76.TabIndex = 69
        Me.Label76.Text = "Associated Household"
        '
        'ChildBirthDate
        '
        Me.ChildBirthDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChildBirthDate.Location = New System.Drawing.Point(6, 78)
        Me.ChildBirthDate.MaxLength = 10
        Me.ChildBirthDate.Name = "ChildBirthDate"
        Me.ChildBirthDate.Size = New System.Drawing.Size(65, 20)
        Me.ChildBirthDate.TabIndex = 4
        Me.ChildBirthDate.Tag = "Birth Date"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Location = New System.Drawing.Point(199, 104)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(36, 13)
        Me.Label54.TabIndex = 56
        Me.Label54.Text = "Grade"
        '
        'School
        '
        Me.School.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.School.Location = New System.Drawing.Point(250, 120)
        Me.School.Name = "School"
        Me.School.Size = New System.Drawing.Size(177, 20)
        Me.School.TabIndex = 7
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Location = New System.Drawing.Point(2, 185)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(35, 13)
        Me.Label52.TabIndex = 42
        Me.Label52.Text = "Notes"
        '
        'ChildNotes
        '
        Me.ChildNotes.AcceptsReturn = True
        Me.ChildNotes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChildNotes.Location = New System.Drawing.Point(5, 201)
        Me.ChildNotes.Multiline = True
        Me.ChildNotes.Name = "ChildNotes"
        Me.ChildNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ChildNotes.Size = New System.Drawing.Size(226, 47)
        Me.ChildNotes.TabIndex = 8
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Location = New System.Drawing.Point(3, 62)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(54, 13)
        Me.Label57.TabIndex = 26
        Me.Label57.Text = "Birth Date"
        '
        'Alert
        '
        Me.Alert.AutoSize = True
        Me.Alert.BackColor = System.Drawing.Color.Transparent
        Me.Alert.Location = New System.Drawing.Point(5, 165)
        Me.Alert.Name = "Alert"
        Me.Alert.Size = New System.Drawing.Size(47, 17)
        Me.Alert.TabIndex = 32
        Me.Alert.TabStop = False
        Me.Alert.Text = "Alert"
        Me.Alert.UseVisualStyleBackColor = False
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Location = New System.Drawing.Point(97, 22)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(58, 13)
        Me.Label61.TabIndex = 17
        Me.Label61.Text = "Last Name"
        '
        'ChildLastName
        '
        Me.ChildLastName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChildLastName.Location = New System.Drawing.Point(100, 38)
        Me.ChildLastName.Margin = New System.Windows.Forms.Padding(0)
        Me.ChildLastName.Name = "ChildLastName"
        Me.ChildLastName.Size = New System.Drawing.Size(105, 20)
        Me.ChildLastName.TabIndex = 2
        Me.ChildLastName.Tag = "Last Name"
        '
        'ChildFirstName
        '
        Me.ChildFirstName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChildFirstName.Location = New System.Drawing.Point(6, 38)
        Me.ChildFirstName.Margin = New System.Windows.Forms.Padding(0)
        Me.ChildFirstName.Name = "ChildFirstName"
        Me.ChildFirstName.Size = New System.Drawing.Size(91, 20)
        Me.ChildFirstName.TabIndex = 1
        Me.ChildFirstName.Tag = "First Name"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Location = New System.Drawing.Point(3, 22)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(57, 13)
        Me.Label64.TabIndex = 10
        Me.Label64.Text = "First Name"
        '
        'ControlBar
        '
        Me.ControlBar.AllowMerge = False
        Me.ControlBar.CanOverflow = False
        Me.ControlBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ControlBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ControlBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviousRecordButton, Me.NextRecordButton, Me.LookupRecordButton, Me.RecordMenuSeparator1, Me.NewRecordButton, Me.RemoveRecordButton, Me.RecordMenuSeparator2, Me.ArchivesButton})
        Me.ControlBar.Location = New System.Drawing.Point(0, 0)
        Me.ControlBar.Name = "ControlBar"
        Me.ControlBar.ShowItemToolTips = False
        Me.ControlBar.Size = New System.Drawing.Size(634, 25)
        Me.ControlBar.TabIndex = 1
        Me.ControlBar.Text = "Print Screen"
        '
        'PreviousRecordButton
        '
        Me.PreviousRecordButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PreviousRecordButton.Image = CType(resources.GetObject("PreviousRecordButton.Image"), System.Drawing.Image)
        Me.PreviousRecordButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PreviousRecordButton.Name = "PreviousRecordButton"
        Me.PreviousRecordButton.Size = New System.Drawing.Size(52, 22)
        Me.PreviousRecordButton.Text = "Previous"
        '
        'NextRecordButton
        '
        Me.NextRecordButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.NextRecordButton.Image = CType(resources.GetObject("NextRecordButton.Image"), System.Drawing.Image)
        Me.NextRecordButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextRecordButton.Name = "NextRecordButton"
        Me.NextRecordButton.Size = New System.Drawing.Size(33, 22)
        Me.NextRecordButton.Text = "Next"
        '
        'LookupRecordButton
        '
        Me.LookupRecordButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LookupRecordButton.Image = CType(resources.GetObject("LookupRecordButton.Image"), System.Drawing.Image)
        Me.LookupRecordButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LookupRecordButton.Name = "LookupRecordButton"
        Me.LookupRecordButton.Size = New System.Drawing.Size(47, 22)
        Me.LookupRecordButton.Text = "Lookup"
        '
        'RecordMenuSeparator1
        '
        Me.RecordMenuSeparator1.Name = "RecordMenuSeparator1"
        Me.RecordMenuSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'NewRecordButton
        '
        Me.NewRecordButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.NewRecordButton.Image = CType(resources.GetObject("NewRecordButton.Image"), System.Drawing.Image)
        Me.NewRecordButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewRecordButton.Name = "NewRecordButton"
        Me.NewRecordButton.Size = New System.Drawing.Size(33, 22)
        Me.NewRecordButton.Text = "New"
        '
        'RemoveRecordButton
        '
        Me.RemoveRecordButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RemoveRecordButton.Image = CType(resources.GetObject("RemoveRecordButton.Image"), System.Drawing.Image)
        Me.RemoveRecordButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveRecordButton.Name = "RemoveRecordButton"
        Me.RemoveRecordButton.Size = New System.Drawing.Size(51, 22)
        Me.RemoveRecordButton.Text = "Remove"
        '
        'RecordMenuSeparator2
        '
        Me.RecordMenuSeparator2.Name = "RecordMenuSeparator2"
        Me.RecordMenuSeparator2.Size = New System.Drawing.Size(6, 25)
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
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(2, 185)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(35, 13)
        Me.Label39.TabIndex = 42
        Me.Label39.Text = "Notes"
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(5, 201)
        Me.TextBox20.Multiline = True
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(211, 47)
        Me.TextBox20.TabIndex = 42
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(411, 138)
        Me.Button12.Margin = New System.Windows.Forms.Padding(1)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(34, 22)
        Me.Button12.TabIndex = 45
        Me.Button12.Text = "Edit"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(411, 194)
        Me.Button13.Margin = New System.Windows.Forms.Padding(1)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(34, 22)
        Me.Button13.TabIndex = 44
        Me.Button13.Text = "Edit"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(232, 203)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(84, 13)
        Me.Label40.TabIndex = 43
        Me.Label40.Text = "Enrolled Classes"
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.Location = New System.Drawing.Point(235, 218)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(210, 30)
        Me.ListBox3.TabIndex = 42
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(233, 146)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(91, 13)
        Me.Label41.TabIndex = 41
        Me.Label41.Text = "Teaching Classes"
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.Items.AddRange(New Object() {"learning about the bible 5th-6th grades", "class 2", "class 3"})
        Me.ListBox4.Location = New System.Drawing.Point(235, 162)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(210, 30)
        Me.ListBox4.TabIndex = 40
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(367, 108)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(78, 23)
        Me.Button14.TabIndex = 39
        Me.Button14.Text = "RE Support"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(236, 126)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(77, 17)
        Me.CheckBox9.TabIndex = 38
        Me.CheckBox9.Text = "RE Pickup"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(236, 108)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox10.TabIndex = 37
        Me.CheckBox10.Text = "RE Contact"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(5, 3)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(60, 17)
        Me.CheckBox11.TabIndex = 31
        Me.CheckBox11.Text = "Primary"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(2, 148)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(56, 13)
        Me.Label42.TabIndex = 30
        Me.Label42.Text = "Profession"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(156, 160)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(60, 23)
        Me.Button15.TabIndex = 36
        Me.Button15.Text = "Groups"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(3, 162)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(147, 21)
        Me.ComboBox4.TabIndex = 29
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(156, 134)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(60, 23)
        Me.Button16.TabIndex = 35
        Me.Button16.Text = "Skills"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(418, 61)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(31, 13)
        Me.Label43.TabIndex = 28
        Me.Label43.Text = "Term"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(156, 108)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(60, 23)
        Me.Button17.TabIndex = 34
        Me.Button17.Text = "Interests"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(421, 77)
        Me.TextBox21.MaxLength = 4
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(24, 20)
        Me.TextBox21.TabIndex = 27
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(355, 23)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(68, 13)
        Me.Label44.TabIndex = 26
        Me.Label44.Text = "Signed Book"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(358, 39)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(87, 20)
        Me.DateTimePicker2.TabIndex = 25
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(325, 23)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(29, 13)
        Me.Label45.TabIndex = 24
        Me.Label45.Text = "Year"
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(95, 109)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(48, 17)
        Me.CheckBox12.TabIndex = 33
        Me.CheckBox12.Text = "COA"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(328, 39)
        Me.TextBox22.MaxLength = 4
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(24, 20)
        Me.TextBox22.TabIndex = 23
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(92, 61)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 13)
        Me.Label46.TabIndex = 22
        Me.Label46.Text = "Email"
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(6, 109)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox13.TabIndex = 32
        Me.CheckBox13.Text = "UU Course"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(95, 77)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(188, 20)
        Me.TextBox23.TabIndex = 21
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(234, 23)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(49, 13)
        Me.Label47.TabIndex = 20
        Me.Label47.Text = "Affiliation"
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"Minister", "Interim Minister", "Music Director", "Senior Vice President"})
        Me.ComboBox5.Location = New System.Drawing.Point(237, 39)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(85, 21)
        Me.ComboBox5.TabIndex = 18
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(92, 23)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(58, 13)
        Me.Label48.TabIndex = 17
        Me.Label48.Text = "Last Name"
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(95, 39)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(136, 20)
        Me.TextBox24.TabIndex = 16
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(5, 77)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(84, 20)
        Me.TextBox25.TabIndex = 15
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(5, 39)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(84, 20)
        Me.TextBox26.TabIndex = 14
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(286, 61)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(77, 13)
        Me.Label49.TabIndex = 13
        Me.Label49.Text = "Position/Office"
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(289, 77)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(126, 21)
        Me.ComboBox6.TabIndex = 12
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(2, 61)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(82, 13)
        Me.Label50.TabIndex = 11
        Me.Label50.Text = "Personal Phone"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(2, 23)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(57, 13)
        Me.Label51.TabIndex = 10
        Me.Label51.Text = "First Name"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(39, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton1.TabIndex = 54
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "F"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(3, 0)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(34, 17)
        Me.RadioButton2.TabIndex = 53
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "M"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'WindowRecords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(634, 497)
        Me.ControlBox = False
        Me.Controls.Add(Me.ControlBar)
        Me.Controls.Add(Me.RecordPages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(632, 499)
        Me.Name = "WindowRecords"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Records"
        Me.RecordPages.ResumeLayout(False)
        Me.HouseholdPage.ResumeLayout(False)
        Me.HouseholdPage.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.HH_ControlMenu.ResumeLayout(False)
        Me.HH_ControlMenu.PerformLayout()
        Me.CongregantPanel.ResumeLayout(False)
        Me.CongregantPanel.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.CongGender.ResumeLayout(False)
        Me.CongGender.PerformLayout()
        Me.SchoolInfoPanel.ResumeLayout(False)
        Me.SchoolInfoPanel.PerformLayout()
        Me.OrganizationPage.ResumeLayout(False)
        Me.OrganizationPage.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.OrganizationInfoPanel.ResumeLayout(False)
        Me.OrganizationInfoPanel.PerformLayout()
        Me.ContributionsPage.ResumeLayout(False)
        Me.ContributionsPage.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TransactionsPopupMenu.ResumeLayout(False)
        Me.ChildFramePage.ResumeLayout(False)
        Me.ChildPanel.ResumeLayout(False)
        Me.ChildPanel.PerformLayout()
        Me.REGroupBox.ResumeLayout(False)
        Me.REGroupBox.PerformLayout()
        Me.ChildGender.ResumeLayout(False)
        Me.ChildGender.PerformLayout()
        Me.ControlBar.ResumeLayout(False)
        Me.ControlBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
