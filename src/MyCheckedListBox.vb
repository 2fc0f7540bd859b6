''' <summary>
''' CheckedListBox that can hide its vertical scrollbar and reports scrolling, so a second list
''' without a scrollbar can be kept on the same rows.
''' </summary>
Public Class MyCheckedListBox
    Inherits CheckedListBox

    Public Event Scroll(ByRef m As Message)

    Private Const WS_VSCROLL As Integer = &H200000
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_VSCROLL As Integer = &H115
    Private Const WM_MOUSEWHEEL As Integer = &H20A

    Private _ShowScrollbar As Boolean = True

    Public Property ShowScrollbar() As Boolean
        Get
            Return _ShowScrollbar
        End Get
        Set(ByVal value As Boolean)
            _ShowScrollbar = value
            ' The style is read only when the handle is made.
            If IsHandleCreated Then RecreateHandle()
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If Not _ShowScrollbar Then cp.Style = cp.Style And Not WS_VSCROLL
            Return cp
        End Get
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' Raised after the base handling, so TopIndex already holds the new top row.
        Select Case m.Msg
            Case WM_VSCROLL, WM_MOUSEWHEEL, WM_KEYDOWN
                RaiseEvent Scroll(m)
        End Select
    End Sub
End Class
