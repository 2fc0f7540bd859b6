''' <summary>
''' Shared Const strings for membership maintenance actions, read through the class name without an
''' instance.
''' </summary>
Public Class MembershipDataMaintenance
    Public Const INTERESTS As String = "Edit Interests List"
    Public Const SKILLS As String = "Edit Skills List"
    Public Const GROUP_CATEGORIES As String = "Edit Group Categories List"
    Public Const VOLUNTEERING_CATEGORIES As String = "Edit Volunteering Categories List"
    Public Const POSITION_NAMES As String = "Edit Position Names"
    Public Const AFFILIATION_TYPES As String = "Edit Affiliation Types"
End Class

''' <summary>
''' Class maintenance action strings; callers copy Const values into their own compiled code, so
''' changing one here requires rebuilding them.
''' </summary>
Public Class REDataMaintenance
    Public Const CLASS_CATEGORIES As String = "Edit Class Categories List"
    Public Const SUNDAY_CLASS_DATES As String = "Edit Sunday Class Dates"
    Public Const RESET_CLASSES As String = "Reset Class Enrollments"
    Public Const ADVANCE_GRADES As String = "Advance Grade Levels"
End Class
