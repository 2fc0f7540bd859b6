''' <summary>
''' Gives each sheet a single shared string constant, so callers name a sheet the same way
''' everywhere instead of retyping its text. Most values simply match their constant's name in mixed
''' case. The exceptions are TRANSACTIONS, whose sheet is called "Sheet 1", and AUTOMATIC_PAYMENTS,
''' whose sheet is "AutoPay"; code looking up those sheets by their obvious names would not find
''' them.
''' </summary>
Public Class Sheets
  Public Const USERS               As String      = "Users"
  Public Const SETTINGS            As String      = "Settings"
  Public Const AFFILIATION_TYPES   As String      = "AffiliationTypes"
  Public Const HOUSEHOLDS          As String      = "Households"
  Public Const INDIVIDUALS         As String      = "Individuals"
  Public Const GROUPS              As String      = "Groups"
  Public Const GROUPCATEGORIES     As String      = "GroupCategories"
  Public Const CLASSES             As String      = "Classes"
  Public Const CLASSCATEGORIES     As String      = "ClassCategories"
  Public Const VOLUNTEERING        As String      = "Volunteering"
  Public Const VOLUNTEERINGCATEGORIES As String   = "VolunteeringCategories"
  Public Const ASSIGNMENTS         As String      = "Assignments"
  Public Const LISTS               As String      = "Lists"
  Public Const ORGANIZATIONS       As String      = "Organizations"
  Public Const TRANSACTIONS        As String      = "Sheet 1"
  Public Const DEPOSITS            As String      = "Deposits"
  Public Const FUNDS               As String      = "Funds"
  Public Const AUTOMATIC_PAYMENTS  As String      = "AutoPay"
End Class
