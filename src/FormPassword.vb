''' <summary>
''' Asks for a new password twice. DialogResult is OK only when both entries are filled in and
''' match; the caller then reads Password.Text.
''' </summary>
Public Class FormPassword

    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        ' A blank or mismatched entry leaves DialogResult unset, so the dialog stays open.
        If Not ValidateInput.IsNotBlank(Password) Then Exit Sub
        If Password.Text <> ConfirmPassword.Text Then
            MsgBox("The two passwords do not match. Please enter them again.", , Me.Text)
            ConfirmPassword.Clear()
            Password.Select()
            Password.SelectAll()
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
