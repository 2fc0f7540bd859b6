Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' Values written to PdfPCell.Border (the Rectangle border bits).
''' </summary>
Public Enum CellBorder
    NONE = 0
    TOP = 1
    BOTTOM = 2
    LEFT = 4
    BOX = 15
End Enum

''' <summary>
''' One cell's format for AddRow; FormatCells makes one per column.
''' </summary>
Public Class objPDFtableCell
    Inherits PdfPCell

    Public Sub New(Format As PdfPCell)
        MyBase.New(Format)
    End Sub
End Class

''' <summary>
''' A table filled from row arrays. Element 0 of a row array is the caller's marker ("B", "T",
''' "PB"...), which the caller reads to pick the font and cell formats; the cells are elements 1 to
''' the number of columns. A row array holding only element 0 is a title row spanning the table.
''' New cells copy DefaultCell, which starts without a border.
''' </summary>
Public Class objPDFtable
    Inherits PdfPTable

    Private TableDefaultFont As Font = PdfDefaultFont.NORMAL

    Public Sub New(NumColumns As Integer)
        MyBase.New(NumColumns)
        DefaultCell.Border = CellBorder.NONE
    End Sub

    Public Property DefaultFont() As Font
        Get
            Return TableDefaultFont
        End Get
        Set(value As Font)
            TableDefaultFont = value
        End Set
    End Property

    Public Overloads Sub SetWidths(RelativeWidths As Double())
        MyBase.SetWidths(Array.ConvertAll(RelativeWidths, Function(w) CSng(w)))
    End Sub

    Public Sub SetAbsoluteColumnWidthsInInches(Widths As Single())
        SetTotalWidth(Array.ConvertAll(Widths, Function(w) Utilities.InchesToPoints(w)))
        LockedWidth = True
    End Sub

    ''' <summary>
    ''' Returns formats 0 to Count (0 is not used by AddRow), each a copy of DefaultCell with the
    ''' given Element.ALIGN_* alignments and border.
    ''' </summary>
    Public Function FormatCells(Count As Integer, HAlign As Integer, VAlign As Integer, Border As CellBorder) As objPDFtableCell()
        Dim Cells(Count) As objPDFtableCell
        For Column As Integer = 0 To Count
            Cells(Column) = New objPDFtableCell(DefaultCell)
            Cells(Column).HorizontalAlignment = HAlign
            Cells(Column).VerticalAlignment = VAlign
            Cells(Column).Border = Border
        Next
        Return Cells
    End Function

    Public Sub AddRow(Cells As String())
        AddRow(Cells, TableDefaultFont, Nothing)
    End Sub

    Public Sub AddRow(Cells As String(), CellFont As Font)
        AddRow(Cells, CellFont, Nothing)
    End Sub

    Public Sub AddRow(Cells As String(), Formats As objPDFtableCell())
        AddRow(Cells, TableDefaultFont, Formats)
    End Sub

    Public Sub AddRow(Cells As String(), CellFont As Font, Formats As objPDFtableCell())
        If Cells.Length = 1 Then
            AddSpanRow(Cells(0), CellFont)
            Exit Sub
        End If
        ' Missing cells at the end of a short array are left blank.
        For Column As Integer = 1 To NumberOfColumns
            Dim Cell As New PdfPCell(If(Formats Is Nothing, DefaultCell, Formats(Column)))
            Cell.Phrase = New Phrase(If(Column < Cells.Length, Cells(Column), Nothing) & "", CellFont)
            AddCell(Cell)
        Next
    End Sub

    Public Sub AddRowCell(Text As String, Optional CellFont As Font = Nothing, Optional Colspan As Integer = 1)
        Dim Cell As New PdfPCell(DefaultCell)
        Cell.Phrase = New Phrase(Text & "", If(CellFont, TableDefaultFont))
        Cell.Colspan = Colspan
        AddCell(Cell)
    End Sub

    Public Sub AddRowCell(Text As String, Colspan As Integer)
        AddRowCell(Text, Nothing, Colspan)
    End Sub

    Public Sub AddSpanRow(Text As String, Optional CellFont As Font = Nothing)
        AddRowCell(Text, CellFont, NumberOfColumns)
    End Sub

    ''' <summary>
    ''' A blank line across the table, with DefaultCell's border.
    ''' </summary>
    Public Sub AddEmptyRow()
        AddSpanRow(" ")
    End Sub
End Class

''' <summary>
''' Shades every second body row of each page's part of the table, leaving the header and footer
''' rows plain.
''' </summary>
Public Class PDFTableAlternatingBackground
    Implements IPdfPTableEvent

    Public Sub TableLayout(table As PdfPTable, widths As Single()(), heights As Single(), headerRows As Integer, rowStart As Integer, canvases As PdfContentByte()) Implements IPdfPTableEvent.TableLayout
        Dim Canvas As PdfContentByte = canvases(PdfPTable.BASECANVAS)
        Canvas.SaveState()
        Canvas.SetColorFill(PDFColor.LIGHT_GRAY)
        ' headerRows counts the footer rows too, which come last in widths.
        For Row As Integer = Math.Max(headerRows - table.FooterRows, 0) + 1 To widths.Length - table.FooterRows - 1 Step 2
            Dim Columns() As Single = widths(Row)
            Canvas.Rectangle(Columns(0), heights(Row + 1), Columns(Columns.Length - 1) - Columns(0), heights(Row) - heights(Row + 1))
        Next
        Canvas.Fill()
        Canvas.RestoreState()
    End Sub
End Class
