' Main MDI window: the constructor titles it, binds the status bar and builds the top menu, and
' the Shown handler runs startup checks before opening the Records window as the first child. Menu
' handlers confirm pending edits through CheckSave, then either reuse that Records window or open
' a new filled child form. MdiChildActivate trims the child list when a window opens or closes and
' shuts the program once no child remains. FormClosed disposes the children and viewers and
' deletes printed files.
Option Compare Text
Option Explicit On
Option Infer On
Imports System.Windows.Forms

Partial Public Class WindowMain

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Mono only: its Form.OnLayout skips docking the children of an AutoSize form that is at its
        ' preferred size, which leaves the MDI client area empty and resizes the Records window forever.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Me.AutoSize = False

        ' Title is the database name and signed-in user ID joined by " - ".
        Me.Text = Database_MANAGER.DatabaseFullName & " - " & Database_MANAGER.SignedInUserID

        ' Initialize status bar here to assure that there is an instance available from the beginning.
        StatusBarManager.Initialize(MainStatusStrip)

        Dim MenuItems As ToolStripItemCollection = Me.MenuBar.Items
        MenuItems.Add("Households", Nothing, AddressOf Me.ShowHouseholds)
        ' Organizations and Finance appear only when UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) is true, so the menu positions
        ' of later items vary.
        If UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) Then
            MenuItems.Add("Organizations", Nothing, AddressOf Me.ShowOrganizations)
        End If
        MenuItems.Add("Membership", Nothing, AddressOf Me.ShowMembership)
        MenuItems.Add("Education", Nothing, AddressOf Me.ShowEducation)
        MenuItems.Add("Volunteering", Nothing, AddressOf Me.ShowVolunteering)
        If UserAccess(UserAccessTypes.VIEW_TRANSACTIONS) Then
            MenuItems.Add("Finance", Nothing, AddressOf Me.ShowFinance)
        End If
        MenuItems.Add("Settings", Nothing, AddressOf Me.ShowSettings)
        MenuItems.Add("Help", Nothing, AddressOf Me.ShowHelp)
        MenuItems.Add("Exit", Nothing, AddressOf Me.ProgramExit)

        ' Added last so it follows Exit; its font is one point smaller than the menu's, so a
        ' 9-point menu gives 8 points.
        Dim VersionDisplay As ToolStripItem = MenuItems.Add("Version " & VersionID())
        With VersionDisplay
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            .Font = New System.Drawing.Font(MenuBar.Font.Name, MenuBar.Font.SizeInPoints - 1, FontStyle.Regular)
            .ForeColor = System.Drawing.Color.MediumBlue
        End With

    End Sub

    Private Sub MainWindow_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        Me.Refresh()
    End Sub

    Private Sub MainWindow_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        My.Settings.MainFormLoadingComplete = True

        ' Late-bound: Mono has no ClickOnce deployment type, and a method naming it does not load there.
        With CObj(My.Application)
            ' On the first run of a deployment the about box is shown instead of an update check;
            ' otherwise a failed check is only logged, and a found update just gets a notice.
            If .IsNetworkDeployed Then
                If .Deployment.IsFirstRun Then
                    ShowAboutMessage()
                Else
                    Try
                        If .Deployment.CheckForUpdate() Then
                            MsgBox("Update will install the next time you sign-in.", MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
                        End If
                    Catch ex As Exception
                        Call ExceptionHandling.Log(ex, "WindowMain.Shown")
                    End Try
                End If
            End If
        End With

        If ShowFiscalYearReminder Then
            ' DateSerial uses the current year, so a first fiscal month of 7 names the first of
            ' July this year, whatever month it is now.
            MsgBox("New fiscal year on " & AsDateShort(DateSerial(Year(Now), Settings.Financial.FirstMonthOfFiscalYear, 1)) &
                   vbLf &
                   "Remember to update Automatic Payments and also QuickBooks accounts associated with Funds.",
                   MsgBoxStyle.OkOnly, My.Resources.DatabaseName)
        End If

        ' Moment keeps the wait cursor up across the payment check and the Records window
        ' creation; Clear at the end restores it.
        StatusBarManager.Moment()

        ' Check for automatic payments at most once an hour.
        If UserAccess(UserAccessTypes.EDIT_TRANSACTIONS) Then
            With Settings
                If .LastAutomaticPaymentsChecked Is Nothing OrElse
                        DateDiff(DateInterval.Minute, .LastAutomaticPaymentsChecked.Value, Now) >= 60 Then
                    ' Stamped before the check runs, so even if CheckAutomaticPayments throws, the
                    ' next try waits an hour; at 59 minutes DateDiff gives 59 and the check is
                    ' skipped.
                    .LastAutomaticPaymentsChecked = Now
                    Call CheckAutomaticPayments()
                End If
            End With
        End If

        ' The Records window must be the first MDI child: ShowRecordWindow casts MdiChildren(0) to
        ' WindowRecords, and MdiChildActivate hides index 0 when a second window becomes active.
        Dim SubWindow As New WindowRecords : SubWindow.MdiParent = Me : SubWindow.Dock = DockStyle.Fill : SubWindow.Show()

        StatusBarManager.Clear()

    End Sub

    Private Sub MainWindow_MdiChildActivate(sender As Object, e As EventArgs) Handles MyBase.MdiChildActivate

        ' No active child means a child is closing or gone. With none left, or only one that is
        ' hidden and being disposed, the main window closes; with several, the last is disposed if
        ' it is hidden and mid-dispose.
        If ActiveMdiChild Is Nothing Then

            Select Case MdiChildren.Length

                Case 0
                    Me.Close()
                Case 1
                    With MdiChildren(0)
                        If Not .Visible And .Disposing Then
                            Me.Close()
                        End If
                    End With

                Case Is > 1
                    With MdiChildren(MdiChildren.Length - 1)
                        If Not .Visible And .Disposing AndAlso Not .IsDisposed Then
                            .Dispose()
                        End If
                    End With

            End Select

        Else

            ' With an active child, two children means a window was opened over Records, so
            ' Records is hidden unless that window is disposing; three means another was opened,
            ' so the one at index 1 is closed and disposed.
            Select Case MdiChildren.Length
                Case 2
                    With MdiChildren(1)
                        If .Disposing Then
                            'KLUDGE to ensure database refreshed when archivist deletes all records
                        Else
                            MdiChildren(0).Hide()
                        End If
                    End With

                Case 3
                    With MdiChildren(1)
                        .Close()
                        If Not .IsDisposed Then .Dispose()
                    End With
            End Select
        End If
    End Sub

    Private Sub MainWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub MainWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Close any remaining open records.
        For i As Integer = MdiChildren.Length - 1 To 0 Step -1
            With MdiChildren(i)
                If Not .IsDisposed Then .Dispose()
            End With
        Next

        If PDFViewer.HelpViewer IsNot Nothing AndAlso Not PDFViewer.HelpViewer.IsDisposed Then PDFViewer.HelpViewer.Dispose()

        ' Printed files are deleted only if the print viewer was created; each delete ignores its
        ' own error, so the remaining files are still tried.
        If PDFViewer.PrintViewer IsNot Nothing Then
            If Not PDFViewer.PrintViewer.IsDisposed Then PDFViewer.PrintViewer.Dispose()
            For Each PrintFilename As String In PDFViewer.PrintedFiles
                Try : My.Computer.FileSystem.DeleteFile(PrintFilename) : Catch : End Try
            Next
        End If

    End Sub

    Private Sub ProgramExit(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Function CheckSave() As Boolean
        ' Late-bound call: the active child must expose a CheckSave returning Boolean, and True
        ' means the menu action may go ahead.
        Dim SubWindow As Object = ActiveMdiChild
        Return SubWindow Is Nothing OrElse SubWindow.CheckSave()
    End Function

    Private Sub ShowHouseholds(ByVal sender As Object, ByVal e As EventArgs)
        ShowRecordWindow(RecordTypes.HOUSEHOLD)
    End Sub

    Private Sub ShowOrganizations(ByVal sender As Object, ByVal e As EventArgs)
        ShowRecordWindow(RecordTypes.ORGANIZATION)
    End Sub

    Private Sub ShowRecordWindow(ByVal RecordType As RecordTypes)
        If CheckSave() Then

            ' Close any open window other than the Records window.
            If ActiveMdiChild IsNot Nothing AndAlso Not TypeOf ActiveMdiChild Is WindowRecords Then
                ActiveMdiChild.Close()
            End If

            ' Relies on the Records window created in MainWindow_Shown staying at index 0.
            With CType(MdiChildren(0), WindowRecords)
                .SelectRecordType(RecordType)
                .Show()
            End With
        End If
    End Sub

    Private Sub ShowMembership(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave() Then
            ' Showing the new child makes it active, which runs MainWindow_MdiChildActivate to
            ' hide Records or close the previous extra window.
            Dim SubWindow As New WindowMembership
            SubWindow.MdiParent = Me
            SubWindow.Dock = DockStyle.Fill
            SubWindow.Show()
        End If
    End Sub

    Private Sub ShowEducation(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave() Then
            Dim SubWindow As New WindowEducation
            SubWindow.MdiParent = Me
            SubWindow.Dock = DockStyle.Fill
            SubWindow.Show()
        End If
    End Sub

    Private Sub ShowVolunteering(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave() Then
            Dim SubWindow As New WindowVolunteering
            SubWindow.MdiParent = Me
            SubWindow.Dock = DockStyle.Fill
            SubWindow.Show()
        End If
    End Sub

    Private Sub ShowFinance(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave() Then
            Dim SubWindow As New WindowFinance
            SubWindow.MdiParent = Me
            SubWindow.Dock = DockStyle.Fill
            SubWindow.Show()
        End If
    End Sub

    Private Sub ShowSettings(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave() Then
            Dim SubWindow As New WindowSettings
            SubWindow.MdiParent = Me
            SubWindow.Dock = DockStyle.Fill
            SubWindow.Show()
        End If
    End Sub

    Private Sub ShowHelp(ByVal sender As Object, ByVal e As EventArgs)
        PDFViewer.ShowUserGuide()
    End Sub

    Friend Sub TestValidate(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave() Then
            ' Wait adds "Please wait..." with no space, giving "Please wait...validating"; Clear
            ' then restores the cursor.
            StatusBarManager.Wait("validating")
            Call ValidateData.Transactions()
            StatusBarManager.Clear()
        End If
    End Sub

    Friend Sub TestAudit(ByVal sender As Object, ByVal e As EventArgs)
        If CheckSave() Then
            StatusBarManager.Wait("creating audit reports")
            Call ValidateData.Audit()
            StatusBarManager.Clear()
        End If
    End Sub

    Private Sub ShowAboutMessage()
        Dim VersionMessage As String
        Dim ThisApplication As Object = My.Application      ' Late-bound, as in MainWindow_Shown

        Dim Notice As String = ""
        ' The enhancement notice is added only on the first run of a network deployment; errors
        ' reading the deployment state are logged and leave the notice empty.
        If ThisApplication.IsNetworkDeployed Then
            Try
                If ThisApplication.Deployment.IsFirstRun Then
                    Notice = "Refer to Help for information on any recent enhancements." & vbCr
                End If
            Catch ex As Exception
                Call ExceptionHandling.Log(ex, "Utilities.ShowAboutMessage")
            End Try
        End If

        VersionMessage = "Version " & VersionID() & vbCr & Notice
        MsgBox(VersionMessage, MsgBoxStyle.Information, DatabaseFullName)
    End Sub

    Private Sub WindowMain_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
    End Sub

End Class
