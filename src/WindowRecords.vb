Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WindowRecords
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' WindowRecords
    ' This Window displays all the fields for each record type
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ReassignTransactionsButton As System.Windows.Forms.Button
    Friend WithEvents OrgPaperStatements As System.Windows.Forms.CheckBox
    Friend WithEvents TransactionsPopup_AckDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Staff As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ChildEmail As System.Windows.Forms.TextBox

    ' Magic numbers for moving the current index of the record.
    Private Const recordCurrent = 0, recordFirst = 1, recordPrevious = -1, recordNext = -3, recordNew = -4, recordNewCurrent = -6, recordNoChange = -7

    Private CurrentPage As TabPage

    Private CurrentDisplayRecord As objBaseRecord

    Private NewRecord As Boolean

    ' Have to make a local version of each person so that we can save all objects at the end.
    ' If we didn't make a separate variable, then when we switch selected people from one to another,
    ' the object would change too instead of preserving all changes made and being saved.
    Private ThisCongregant As objIndividual
    ''' <summary>
    ''' The separate-copy rule described for ThisCongregant applies equally to the selected child.
    ''' </summary>
    Private ThisChild As objIndividual

    ' Used when display the contributiions page
    Private ShowDonor As objDonorEntity

    ' Indicates whether the recorde field for congregation email in the congregant has changed.

    ' Indicats whether the email field in the household record has changed.
    ' Used to track changes that need to be saved even if the viewed person in the congregant
    ' is not changed (if there was not a separate congregant email listed.)

    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until it is ReDim'd. Indexing it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private ShowAllTransactions() As Boolean

    Private InitialStartup As Boolean
    ' Use to suppress unneeded events by remembering the state they are going to.
    ' Only process the event and turn it off when in the correct state.

    ' Used to track if the organization tab needs to be initialized. The data is usually not present on record load, so we need
    ' to initialize the page when we switch to it based on the current user.
    Private ShowOrganizationPage As Boolean

    ' Used to track if the contributions tab needs to be initialized. The data is usually not present on record load, so we need
    ' to initialize the page when we switch to it based on the current user.
    Private ShowContributionsPage As Boolean

    ' Tracks whether to cancel before closing this window if the save failed

    ' Tracks which types of sensitive information to display on the screen for security
    Private SelectedRecordType As RecordTypes

    ' Tracks where the checklist screen was opened to. This way the next checklist screen
    ' can be opened in the exact same location. That way, the user can open the checklist
    ' and use it easily by moving it out of the way temporarially and then moving it back
    ' to the old place to close it.
    Private CheckListStartupPosition As Point
    'Used to keep track of if we can restore the record after saving.

    Private Sub FormRecordWindow_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' FormChecklist puts its right edge at this point, so it opens on screen along the right
        ' edge of this window, level with its top.
        CheckListStartupPosition = Me.PointToScreen(New Point(Me.ClientSize.Width, 0))
    End Sub
End Class
