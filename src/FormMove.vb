''' <summary>
''' Two-way move choice for one person. ShowDialog returns Yes for Button1, No for Button2 and
''' Cancel otherwise.
''' </summary>
Public Class FormMove

    Public Sub New(ByVal PersonName As String, ByVal Button1Text As String, ByVal Button2Text As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = PersonName
        Button1.Text = Button1Text
        Button2.Text = Button2Text
    End Sub
End Class
