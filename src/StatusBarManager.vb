' Shared status-strip helper. Initialize binds the strip's "Message" label and "Progress" bar, and
' the other members then set the label text, drive the progress bar and toggle a wait cursor. The
' canned wait messages all run Message, ShowWaitCursor and Refresh in turn, and Clear undoes the
' text, the bar and the cursor. Nearly every member swallows exceptions, so a call before
' Initialize, or on a strip without those item names, does nothing instead of failing.
Option Compare Text
Imports System.Windows.Forms
Public Class StatusBarManager

    Private Shared MyStatusBar As StatusStrip
    Private Shared MyMessage As ToolStripStatusLabel
    Private Shared MyProgress As ToolStripProgressBar
    ''' <summary>
    ''' True while the wait cursor is up; ShowWaitCursor and Clear use it so PreviousCursor is saved
    ''' and restored only once.
    ''' </summary>
    Private Shared UseWaitCursor As Boolean = False
    Private Shared PreviousCursor As System.Windows.Forms.Cursor

    Public Shared Sub Initialize(ByVal SetStatusBar As StatusStrip)
        MyStatusBar = SetStatusBar
        MyMessage = MyStatusBar.Items("Message")
        MyProgress = MyStatusBar.Items("Progress")
        MyProgress.Visible = False
        MyMessage.Text = ""
    End Sub

    ''' <summary>
    ''' If the strip is not bound, the exception is swallowed and the function falls through,
    ''' returning an empty Size.
    ''' </summary>
    Public Shared Function Size() As Drawing.Size
        Try
            Return MyStatusBar.Size
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Resets the bar to zero with step 1 and shows it; Advance adds one per call, so a maximum of
    ''' 50 needs 50 Advance calls to fill.
    ''' </summary>
    Public Shared WriteOnly Property Maximum() As Integer
        Set(NewValue As Integer)
            Try
                With MyProgress
                    .Value = 0 : .Step = 1 : .Maximum = NewValue : .Visible = True
                End With
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Changes the limit without resetting Value or visibility, so a run already in progress keeps
    ''' its position.
    ''' </summary>
    Public Shared WriteOnly Property NewMaximum() As Integer
        Set(NewValue As Integer)
            Try : MyProgress.Maximum = NewValue : Catch : End Try
        End Set
    End Property

    Public Shared Sub Advance()
        Try : MyProgress.PerformStep() : Catch : End Try
    End Sub

    Public Shared Sub Clear()
        Try : With MyProgress : .Visible = False : End With
            MyMessage.Text = ""
            If UseWaitCursor Then System.Windows.Forms.Cursor.Current = PreviousCursor : UseWaitCursor = False
        Catch
        End Try
    End Sub

    Public Shared Sub Message(value As String)
        Try : MyMessage.Text = value : Refresh() : Catch : End Try
    End Sub

    Public Shared Sub Wait(value As String)
        Message("Please wait..." & value)
        ShowWaitCursor()
        Refresh()
    End Sub

    Public Shared Sub Moment()
        Message("Just a moment...")
        ShowWaitCursor()
        Refresh()
    End Sub

    Public Shared Sub Retrieving()
        Message("Please wait...retrieving records")
        ShowWaitCursor()
        Refresh()
    End Sub

    Public Shared Sub Updating()
        Message("Please wait...updating records")
        ShowWaitCursor()
        Refresh()
    End Sub

    Public Shared Sub Synchronizing()
        Message("Please wait...synchronizing records")
        ShowWaitCursor()
        Refresh()
    End Sub

    Public Shared Sub Retrying()
        ' The prefix is added to whatever text is showing, so two calls give "RETRYING RETRYING "
        ' before the message.
        Try : MyMessage.Text = "RETRYING " & MyMessage.Text : Refresh() : Catch : End Try

    End Sub

    Public Shared Sub MainWindowActivate()
        Try : CType(MyStatusBar.Parent, Form).Activate() : Catch : End Try
    End Sub

    ''' <summary>
    ''' Saves the cursor only on the first call, so back-to-back Wait or Moment calls don't
    ''' overwrite PreviousCursor with the wait cursor.
    ''' </summary>
    Private Shared Sub ShowWaitCursor()
        Try
            If Not UseWaitCursor Then
                PreviousCursor = System.Windows.Forms.Cursor.Current
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                UseWaitCursor = True
            End If
        Catch
        End Try
    End Sub

    Private Shared Sub Refresh()
        Try : MyStatusBar.Parent.Refresh() : Catch : End Try
    End Sub

End Class
