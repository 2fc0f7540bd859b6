' A stand-in for Microsoft.VisualBasic.PowerPacks.Printing.PrintForm, with only the members that
' Print.PrintScreen calls: it draws the form with Control.DrawToBitmap and prints that image through
' System.Drawing.Printing on the printer in PrinterSettings.

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks.Printing

    Public Class PrintForm

        Public Enum PrintOption
            CompatibleModeClientAreaOnly
        End Enum

        Public Property PrinterSettings As PrinterSettings = New PrinterSettings
        Public Property PrintAction As PrintAction = PrintAction.PrintToPrinter

        Private FormImage As Bitmap

        ''' <summary>
        ''' Prints the form's client area, shrunk to fit the page margins when it is larger.
        ''' </summary>
        Public Sub Print(printForm As Form, printFormOption As PrintOption)
            Using Whole As New Bitmap(printForm.Width, printForm.Height)
                printForm.DrawToBitmap(Whole, New Rectangle(0, 0, printForm.Width, printForm.Height))
                Dim ClientOrigin As Point = printForm.PointToScreen(Point.Empty)
                ' An MDI child's Location is in its parent's client area, so both are taken on the screen.
                Dim FormOrigin As Point = If(printForm.Parent Is Nothing, printForm.Location, printForm.Parent.PointToScreen(printForm.Location))
                Dim Client As New Rectangle(ClientOrigin.X - FormOrigin.X, ClientOrigin.Y - FormOrigin.Y, printForm.ClientSize.Width, printForm.ClientSize.Height)
                Client.Intersect(New Rectangle(Point.Empty, Whole.Size))
                If Client.Width <= 0 OrElse Client.Height <= 0 Then Client = New Rectangle(Point.Empty, Whole.Size)
                FormImage = Whole.Clone(Client, Whole.PixelFormat)
            End Using
            ' Mono's DrawToBitmap leaves out the child controls, so they are drawn over the client
            ' area in their places.
            DrawChildren(printForm, FormImage, Point.Empty)
            Try
                Using Document As New PrintDocument
                    Document.PrinterSettings = PrinterSettings
                    Document.PrintController = New StandardPrintController
                    AddHandler Document.PrintPage, AddressOf PrintPage
                    Document.Print()
                End Using
            Finally
                FormImage.Dispose()
                FormImage = Nothing
            End Try
        End Sub

        Private Shared Sub DrawChildren(Parent As Control, Image As Bitmap, Origin As Point)
            ' Controls(0) is in front, so the last is drawn first.
            For Index As Integer = Parent.Controls.Count - 1 To 0 Step -1
                Dim Child As Control = Parent.Controls(Index)
                If Child.Visible AndAlso Child.Width > 0 AndAlso Child.Height > 0 Then
                    Dim Place As New Point(Origin.X + Child.Left, Origin.Y + Child.Top)
                    Child.DrawToBitmap(Image, New Rectangle(Place, Child.Size))
                    DrawChildren(Child, Image, Place)
                End If
            Next
        End Sub

        Private Sub PrintPage(sender As Object, e As PrintPageEventArgs)
            Dim Area As Rectangle = e.MarginBounds
            Dim Scale As Single = Math.Min(1.0F, Math.Min(CSng(Area.Width / FormImage.Width), CSng(Area.Height / FormImage.Height)))
            e.Graphics.DrawImage(FormImage, Area.Left, Area.Top, FormImage.Width * Scale, FormImage.Height * Scale)
            e.HasMorePages = False
        End Sub

    End Class

End Namespace
