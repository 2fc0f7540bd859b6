Public Class formSimpleSelectList

    Public Sub New(Caption As String, Entries As Array, Optional ByVal NoCancel As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Caption
        ' Entries must be a reference-type array such as String(); an Integer() array fails this
        ' cast.
        SelectList.Items.AddRange(CType(Entries, Object()))
        If NoCancel Then
            ButtonCancel.Visible = False
        End If
        ' OK stays off until an item is picked.
        ButtonOK.Enabled = False
    End Sub

    Private Sub SelectList_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SelectList.SelectedIndexChanged
        ButtonOK.Enabled = (SelectList.SelectedIndex >= 0)
    End Sub
End Class
