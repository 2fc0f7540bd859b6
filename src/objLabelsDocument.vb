Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' Address labels on Letter sheets, filled across each row and then down, a new page when a sheet
''' is full. Each address is one label, its lines separated by line feeds.
''' </summary>
Public Class objLabelsDocument
    Implements IDisposable

    Private Document As Document = Nothing
    Private Writer As PdfWriter
    Private OutputStream As IO.FileStream = Nothing
    ' Sheet layout in points: labels across and down, label size, the first label's left and top
    ' edges, and the distance from one column's left edge to the next.
    Private Across, Down As Integer
    Private LabelWidth, LabelHeight, LeftEdge, TopEdge, ColumnPitch As Single
    Private LabelCount As Integer = 0
    Private disposed As Boolean = False
    Private Const LabelFontLeading As Single = 12
    Private Shared ReadOnly TextInset As Single = Utilities.InchesToPoints(0.125)

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not disposed Then
            Try
                ' Closing writes the end of the PDF, so it comes before the stream is disposed.
                If Document IsNot Nothing Then Document.Close()
            Catch
            Finally
                Document = Nothing
                Writer = Nothing
            End Try
            Try
                If OutputStream IsNot Nothing Then OutputStream.Dispose()
            Catch
            Finally
                OutputStream = Nothing
            End Try
            disposed = True
        End If
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Sizes in inches: 21 is 3 x 7 labels of 2.75 x 1.5, 24 is 3 x 8 of 2.75 x 1.25, 30 is 3 x 10
    ''' of 2.625 x 1 (Avery 5160), 33 is 3 x 11 of 2.625 x 0.9375. On failure the error is logged, a
    ''' message is shown and False is returned.
    ''' </summary>
    Public Function CreateLabels(filename As String, LabelsType As Labels.LabelTypes) As Boolean
        Select Case LabelsType
            Case Labels.LabelTypes.Sheet_of_21
                SetSheet(3, 7, 2.75, 1.5, 0.125, 0.25, 2.75)
            Case Labels.LabelTypes.Sheet_of_24
                SetSheet(3, 8, 2.75, 1.25, 0.125, 0.5, 2.75)
            Case Labels.LabelTypes.Sheet_of_33
                SetSheet(3, 11, 2.625, 0.9375, 0.1875, 0.34375, 2.75)
            Case Else
                SetSheet(3, 10, 2.625, 1.0, 0.1875, 0.5, 2.75)
        End Select
        Try
            Document = New Document(PageSize.LETTER, 0, 0, 0, 0)
            OutputStream = New System.IO.FileStream(filename, IO.FileMode.Create)
            Writer = PdfWriter.GetInstance(Document, OutputStream)
            Document.Open()
        Catch ex As Exception
            ExceptionHandling.Log(ex, "iTextInterface:objLabelsDocument.CreateLabels:" & filename)
            MsgBox("Unable to create document.", MsgBoxStyle.OkOnly, My.Computer.FileSystem.GetName(filename))
            Return False
        End Try
        Return True
    End Function

    Private Sub SetSheet(LabelsAcross As Integer, LabelsDown As Integer, Width As Single, Height As Single, Left As Single, Top As Single, Pitch As Single)
        Across = LabelsAcross
        Down = LabelsDown
        LabelWidth = Utilities.InchesToPoints(Width)
        LabelHeight = Utilities.InchesToPoints(Height)
        LeftEdge = Utilities.InchesToPoints(Left)
        TopEdge = Utilities.InchesToPoints(Top)
        ColumnPitch = Utilities.InchesToPoints(Pitch)
    End Sub

    ''' <summary>
    ''' Lines that do not fit in the label are left out.
    ''' </summary>
    Public Sub AddLabel(Address As String)
        Dim Position As Integer = LabelCount Mod (Across * Down)
        If Position = 0 AndAlso LabelCount > 0 Then Document.NewPage()
        Dim Left As Single = LeftEdge + (Position Mod Across) * ColumnPitch
        Dim Top As Single = Document.PageSize.Height - TopEdge - (Position \ Across) * LabelHeight
        Dim Text As New ColumnText(Writer.DirectContent)
        Text.SetSimpleColumn(New Phrase(Address, FontSize10.NORMAL), Left + TextInset, Top - LabelHeight, Left + LabelWidth - TextInset, Top - TextInset / 2, LabelFontLeading, Element.ALIGN_LEFT)
        Text.Go()
        LabelCount += 1
    End Sub

    Public Sub Close()
        Dispose()
    End Sub
End Class
