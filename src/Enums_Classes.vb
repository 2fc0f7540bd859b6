Public Enum UserAccessTypes
    'REVISE DataBaseUserAccess.vb if any access changes needed
    FULL            'All access
    VIEW_HOUSEHOLDS 'View only for households (for Greeter cards)
    EDIT_GENERAL    'Contact information (Join Members)
    EDIT_MEMBERSHIP 'Membership information (Join Members)
    EDIT_RE         'RE (Youth Religious Education)
    VIEW_TRANSACTIONS 'Transactions (limited information)
    EDIT_TRANSACTIONS 'Transactions
    ''' <summary>
    ''' UNUSED7 and UNUSED8 hold values 7 and 8, so ADMIN stays at 9 and OWNER at 12. Removing or
    ''' reordering any member shifts every value after it.
    ''' </summary>
    UNUSED7         'Financial Aid
    UNUSED8         'Offerings
    ADMIN           'Select Setups
    SEND_EMAIL      'Access to Email class
    EDIT_GROUPS_VOLUNTEERING 'Create or edit groups or volunteering categories or tasks
    OWNER  'Can see and update transactions, has designated list of Groups and Volunteering lead
End Enum
Public Enum FileTypes
    'Note where FileTypes.TXT used in VB, changed to .TXT_ISO88591
    TXT
    TXT_ISO88591  'Text file with the ISO-8859-1 encoding associated with the Windows-1252 code page
    CSV
    PDF
End Enum
Public Enum TransTypes
    'Hard-coded constants
    FAILED = 0 'Failed transaction
    Cash = 1
    ''' <summary>
    ''' Values follow Cash: Check 2, Debit 3, CreditCard 4, Securities 5, Other 6, Pledge 7, with 8
    ''' left free before VOID. Inserting a member here renumbers the ones after it.
    ''' </summary>
    Check = Cash + 1
    Debit = Check + 1
    CreditCard = Debit + 1
    Securities = CreditCard + 1
    Other = Securities + 1
    Pledge = Other + 1
    VOID = 9
    Exempt = 10
    LastTransID = 100 'DataBase setup file uses 100 to add new TransTypes.  This is the TransTypeID of the first database-defined TransType.  Values below this are hard-coded.
    ''' <summary>
    ''' Fee is the only negative type, and no report value below is -7, so it cannot equal any other value in this enum.
    ''' </summary>
    Fee = -7 'Not a real TransType, but used in RE section.
    'Reports.DetailReport only (its type filter and totals), not stored types:
    ALL = 0 'every transaction
    AUTOPAY = -1 'Reports.AutoPayTrans
    CONTRIBUTION = -2
    DONATION = Debit 'the Bank Debit detail passes Debit
    EXPENSE = CreditCard 'the Credit Card detail passes CreditCard
    CASH_CONTRIBUTIONS = Pledge 'totals run Cash to here (8 has no name); these two show no deposit
    CHECK_CONTRIBUTIONS = Exempt
End Enum
Public Enum EntryTypes
    'Types Reports.TallyTransactions passes over; no transaction of this program has them
    Flower = -3
    Purchase_Order
    Expenditure
End Enum
Public Enum ValueModes
    'ValidateInput.IsNumber: whether zero (or blank) passes
    Zero_Allowed
    Zero_Not_Allowed
End Enum
Public Enum ScheduleFrequencies
    ''' <summary>
    ''' NONE is 0, the value an unset ScheduleFrequencies variable holds.
    ''' </summary>
    NONE
    Daily
    Weekdays
    Weekly
    Monthly
    Sessions
End Enum
Public Enum MultiSelectModes
    'Used with TimeSheetSelect
    ONE
    MULTIPLE
    CHECKCATEGORY
End Enum
Public Enum NamesListTypes
    OTHER 'Do not link to table nor check for existing values.  Only enter as new entries.
    NAMEENTRY
    GROUPCATEGORY 'Group Categories Table
    ' 1) Allows creating a new entry for the NamesListTypeID = GROUPCATEGORY
    VOLUNTEERINGCATEGORY  'Volunteering Categories Table
    ' 2) Allows creating a new entry for the NamesListTypeID = VOLUNTEERINGCATEGORY 
    CLASSCATEGORY
    AFFILIATIONTYPE 'HTAffiliationTypes table in Transaction database
End Enum
Public Enum AssignmentTypes
    'CategoryTypeID values in Constants table
    'How is this linked to Group membership and Volunteering assignment types?  This should be the same list, just a subset
    'Values= (as kept for consistency with other tables.  Not in same order as CategoriesTypes)
    '  1 Group 
    '  2 GroupLead
    ' 11 Student
    ' 12 Teacher
    ' 21 Volunteering
    ' 22 VolunteeringLead
    GROUP = 1
    ''' <summary>
    ''' Each lead value is its base plus one: GROUPLEAD 2, TEACHER 12, VOLUNTEERINGLEAD 22.
    ''' </summary>
    GROUPLEAD = GROUP + 1
    STUDENT = 11
    TEACHER = STUDENT + 1
    VOLUNTEERING = 21
    VOLUNTEERINGLEAD = VOLUNTEERING + 1
End Enum
Public Enum OptionsTypes
    'Values= prepended with name in "MultiSelect" see AccessMultiSelect
    'AdminSetups prohibits selecting the Reporting and Dates options separately
    'If make unique values, need to revise Setup.xsxl, AdminSetups, GroupsNew
    NONE
    REPORTING '1 ReportingGroups
    '2 unused
    DATES = 3
    '4 unused 
End Enum
Public Enum SelectButtons
    'Options for which buttons are displayed on Select form 
    OK
    OK_ONLY 'No Cancel
    PDF_CSV
    PDF_CSV_ONLY  'No cancel button
    PDF_ONLY
    CSV_ONLY
End Enum
Public Enum LookupRecordTypes
    'When Lookup for household(s), have individuals from that household and Base Record or Organization(s)
    'Prefix Household links with "HH" to allow different meanings.  Revise module Lookup if add more.
    OTHER 'Other than the Base Record (household member, single member household, Organization)
    BASERECORD  'A "BaseRecord" (Household or Organization)
    INDIVIDUAL 'Only the individual themselves
End Enum
Public Enum RecordTypes
    'Distinguish between Household and Organization contacts
    HOUSEHOLD  'Household
    ORGANIZATION
End Enum
Public Enum REClassTypes
    'Religious Education Class
    'Matches order in Setup_REClasses sheet and DefinedTerms REClassTypes
    'REVIEW: DataBaseREClasses EnumRECLassTypes vb code if change values
    SUNDAY
    WEEKLY
    MONTHLY
    OTHER
End Enum
Public Enum DataElements
    'Prepend with data type name when add a type e.g. StaffSetupUpdate.ElementName
    Setup = 3  'Index value for Setup Sheet in Staff Presentation template
    Users = 4   'Index value for Users sheet
End Enum
