Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.draw

''' <summary>
''' Inside namespace CalsaTor this name hides iTextSharp.text.pdf.BaseFont. FontFamily is read when
''' each FontSizeN class first builds its fonts, so changing it after a class is first used leaves
''' that class's fonts as they were.
''' </summary>
Public Class BaseFont
    Public Shared FontFamily As Integer = Font.HELVETICA
End Class

''' <summary>
''' Through inherited shared members, PdfDefaultFont.NORMAL is the very same Font object as
''' FontSize10.NORMAL.
''' </summary>
Public Class PdfDefaultFont
    Inherits FontSize10

End Class


Public Class FontSize12
    Public Const FontSize As Integer = 12
    ''' <summary>
    ''' These Font objects are shared by every document, so change a copy rather than them;
    ''' ColorTextFont copies before setting a colour for this reason.
    ''' </summary>
    Public Shared NORMAL As Font = New Font(BaseFont.FontFamily, FontSize, Font.NORMAL)
    Public Shared BOLD As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLD)
    Public Shared ITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.ITALIC)
    Public Shared BOLDITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLDITALIC)
End Class

Public Class FontSize11
    Public Const FontSize As Integer = 11
    Public Shared NORMAL As Font = New Font(BaseFont.FontFamily, FontSize, Font.NORMAL)
    Public Shared BOLD As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLD)
    Public Shared ITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.ITALIC)
    Public Shared BOLDITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLDITALIC)
End Class

Public Class FontSize10
    Public Const FontSize As Integer = 10
    Public Shared NORMAL As Font = New Font(BaseFont.FontFamily, FontSize, Font.NORMAL)
    Public Shared BOLD As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLD)
    Public Shared ITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.ITALIC)
    Public Shared BOLDITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLDITALIC)
End Class

Public Class FontSize9
    Public Const FontSize As Integer = 9
    Public Shared NORMAL As Font = New Font(BaseFont.FontFamily, FontSize, Font.NORMAL)
    Public Shared BOLD As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLD)
    Public Shared ITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.ITALIC)
    Public Shared BOLDITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLDITALIC)

End Class

Public Class FontSize8
    Public Const FontSize As Integer = 8
    Public Shared NORMAL As Font = New Font(BaseFont.FontFamily, FontSize, Font.NORMAL)
        Public Shared BOLD As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLD)
        Public Shared ITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.ITALIC)
        Public Shared BOLDITALIC As Font = New Font(BaseFont.FontFamily, FontSize, Font.BOLDITALIC)
    End Class

Public Class PDFColor
    Public Shared BLACK As BaseColor = BaseColor.BLACK
    Public Shared BLUE As BaseColor = BaseColor.BLUE
    Public Shared LIGHT_GRAY As BaseColor = BaseColor.LightGray
End Class


Public Class PDFPageSize

    End Class

Public Class objPdfDocument
        Implements IDisposable

        'PDF User's Guide: http://developers.itextpdf.com/sites/default/files/attachments/_chapter/pdfencoding_0.pdf
        'PDF Best Practices: http://developers.itextpdf.com/examples/best-itext-practices/386

        Private Document As Document = Nothing
        Private Writer As PdfWriter
        Private COLUMNS(,) As Single
        Private ColumnTextWriter As ColumnText
        Private ColumnNumber As Integer
        Private HeaderFooter As objHeaderFooter
        Private OutputStream As IO.FileStream = Nothing
        Private DocumentDefaultFont As Font = PdfDefaultFont.NORMAL
        Private disposed As Boolean = False 'to determine if disposed has already been called

        'Implement IDisposable.
        'Do not make this method virtual.
        'A derived class should not be able to override this method. (This is public given the interface)
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            ' This object will be cleaned up by the Dispose method.
            ' Therefore, you should call GC.SupressFinalize to
            ' take this object off the finalization queue
            ' and prevent finalization code for this object
            ' from executing a second time.
            GC.SuppressFinalize(Me)
        End Sub

        'Dispose(bool disposing) executes in two distinct scenarios.
        'If disposing equals true, the method has been called directly
        'or indirectly by a user's code. Managed and unmanaged resources
        'can be disposed.
        'If disposing equals false, the method has been called by the
        'runtime from inside the finalizer and you should not reference (access)
        'other managed objects, as they already have been garbage collected.
        'Do not make this method Overridable (virtual) because a derived
        'class should not be able to override this method.
        Private Sub Dispose(ByVal disposing As Boolean)
            ' Check to see if Dispose has already been called.
            If Not Me.disposed Then
                ' If disposing equals true, dispose all managed
                ' and unmanaged resources.
                If disposing Then
                    ' Dispose managed resources.
                    Try
                        ' The document must close before the stream is disposed, because closing
                        ' writes the end of the PDF and without it the file is incomplete. Errors
                        ' while closing are ignored.
                        If Document IsNot Nothing Then Document.Close()
                    Catch
                    Finally
                        Document = Nothing
                        Writer = Nothing
                    End Try
                End If

                Try
                    If OutputStream IsNot Nothing Then OutputStream.Dispose()
                Catch
                Finally
                    OutputStream = Nothing
                End Try

            ' Note disposing has been done.
            disposed = True

        End If

    End Sub

    ''' <summary>
    ''' Margins and distances are in inches. InchesToPoints multiplies by 72, so 0.5 becomes 36
    ''' points. FileMode.Create overwrites an existing file. On failure the error is logged, a
    ''' message is shown and False is returned.
    ''' </summary>
    Public Function CreateDocument(filename As String, PaperSize As Rectangle, LeftMargin As Single, RightMargin As Single, TopMargin As Single, BottomMargin As Single, HeaderDistance As Single, FooterDistance As Single, Optional ShowHeaderFooter As Boolean = True, Optional NoPrintScaling As Boolean = True) As Boolean
        Try
            Document = New Document(PaperSize, Utilities.InchesToPoints(LeftMargin), Utilities.InchesToPoints(RightMargin), Utilities.InchesToPoints(TopMargin), Utilities.InchesToPoints(BottomMargin))
            OutputStream = New System.IO.FileStream(filename, IO.FileMode.Create)
            Writer = PdfWriter.GetInstance(Document, OutputStream)
            If ShowHeaderFooter Then
                With Document
                    ' Rectangle takes lower-left then upper-right corners. On Letter (792 points
                    ' high) with a 1 inch top margin and HeaderDistance 0.5, the header band runs
                    ' from 720 up to 756. HeaderDistance must be smaller than the top margin for
                    ' the band to have height.
                    Dim headerBlock As New Rectangle(.Left, .Top, .Right, .PageSize.Top - Utilities.InchesToPoints(HeaderDistance))
                    ' With a 1 inch bottom margin and FooterDistance 0.5, the footer band runs
                    ' from 36 up to 72.
                    Dim footerBlock As New Rectangle(.Left, .PageSize.Bottom + Utilities.InchesToPoints(FooterDistance), .Right, .Bottom)
                    HeaderFooter = New objHeaderFooter(headerBlock, footerBlock)
                    ' Registered before Document.Open so the page event handler sees every page.
                    Writer.PageEvent = HeaderFooter
                End With
            End If
            If NoPrintScaling Then Writer.AddViewerPreference(PdfName.PRINTSCALING, PdfName.NONE) 'see http://developers.itextpdf.com/examples/page-sizes-and-margins/page-setup-settings-print-scaling
            ' Opened last, because the writer must be attached before opening and no content can
            ' be added until the document is open.
            Document.Open()
        Catch ex As Exception
            ExceptionHandling.Log(ex, "iTextInterface:objPdfDocument.CreateDocument:" & filename)
            MsgBox("Unable to create document.", MsgBoxStyle.OkOnly, My.Computer.FileSystem.GetName(filename))
            Return False
        End Try
        Return True
    End Function

    Public Overridable Sub Close()
        Dispose()
    End Sub

    Public Property DefaultFont() As Font
        Get
            Return DocumentDefaultFont
        End Get
        Set(value As Font)
            DocumentDefaultFont = value
        End Set
    End Property

    'convenience routines
    Public Function PageWidth() As Single
        ' Width between the margins in points. Letter is 612 points wide, so 1 inch margins give
        ' 468.
        Return Document.Right - Document.Left
    End Function

    Public Function PdfPageNumber() As Integer
        PdfPageNumber = Document.PageNumber
    End Function

    ''' <summary>
    ''' This and the header and footer setters below use HeaderFooter, which exists only when
    ''' CreateDocument ran with ShowHeaderFooter True; otherwise they throw NullReferenceException.
    ''' </summary>
    Public WriteOnly Property ShowPageNumber As Integer
        Set(ByVal value As Integer)
            HeaderFooter.SetPageNumberAlignment = value
        End Set
    End Property

    Public Sub ResetPageNumber()
        HeaderFooter.ResetPageNumber()
    End Sub

    Public Sub SetHeader(Optional ByVal HeaderLeft As String = "", Optional ByVal HeaderCenter As String = "", Optional ByVal HeaderRight As String = "", Optional HeaderFont As Font = Nothing)
        If HeaderFont Is Nothing Then HeaderFont = DocumentDefaultFont
        With HeaderFooter
            ' Slots 0, 1 and 2 are left, centre and right.
            .Header(0) = New Phrase(HeaderLeft, HeaderFont)
            .Header(1) = New Phrase(HeaderCenter, HeaderFont)
            .Header(2) = New Phrase(HeaderRight, HeaderFont)
        End With
    End Sub

    Public Sub SetHeaderTextBlock(Optional ByVal HeaderLeft As objTextBlock = Nothing, Optional ByVal HeaderCenter As objTextBlock = Nothing, Optional ByVal HeaderRight As objTextBlock = Nothing)
        With HeaderFooter
            ' A missing block sets an empty phrase, which clears text set by an earlier call.
            If HeaderLeft IsNot Nothing Then .Header(0) = New Phrase(HeaderLeft) Else .Header(0) = New Phrase("")
            If HeaderCenter IsNot Nothing Then .Header(1) = New Phrase(HeaderCenter) Else .Header(1) = New Phrase("")
            If HeaderRight IsNot Nothing Then .Header(2) = New Phrase(HeaderRight) Else .Header(2) = New Phrase("")
        End With
    End Sub

    Public Sub SetFirstPageHeader(Optional ByVal HeaderLeft As String = "", Optional ByVal HeaderCenter As String = "", Optional ByVal HeaderRight As String = "", Optional HeaderFont As Font = Nothing)
        If HeaderFont Is Nothing Then HeaderFont = DocumentDefaultFont
        With HeaderFooter
            ' ReDim without Preserve replaces any earlier first-page header with three new slots.
            ReDim .FirstPageHeader(2)
            .FirstPageHeader(0) = New Phrase(HeaderLeft, HeaderFont)
            .FirstPageHeader(1) = New Phrase(HeaderCenter, HeaderFont)
            .FirstPageHeader(2) = New Phrase(HeaderRight, HeaderFont)
        End With
    End Sub

    Public Sub SetFooter(Optional ByVal FooterLeft As String = "", Optional ByVal FooterCenter As String = "", Optional ByVal FooterRight As String = "", Optional FooterFont As Font = Nothing)
        If FooterFont Is Nothing Then FooterFont = DocumentDefaultFont
        With HeaderFooter
            .Footer(0) = New Phrase(FooterLeft, FooterFont)
            .Footer(1) = New Phrase(FooterCenter, FooterFont)
            .Footer(2) = New Phrase(FooterRight, FooterFont)
        End With
    End Sub

    Public Sub SetFirstPageFooter(Optional ByVal FooterLeft As String = "", Optional ByVal FooterCenter As String = "", Optional ByVal FooterRight As String = "", Optional FooterFont As Font = Nothing)
        If FooterFont Is Nothing Then FooterFont = DocumentDefaultFont
        With HeaderFooter
            ReDim .FirstPageFooter(2)
            .FirstPageFooter(0) = New Phrase(FooterLeft, FooterFont)
            .FirstPageFooter(1) = New Phrase(FooterCenter, FooterFont)
            .FirstPageFooter(2) = New Phrase(FooterRight, FooterFont)
        End With
    End Sub

    Public Sub AddPageBreak()
        Document.NewPage()
    End Sub

    'Paragraph, Phrase, Chunk
    'NOTE:  any of these can handle a string of regular and nested HTML into a specific font
    'Seems as though this might be ok - Font.Add("<FONT Color='gray'>Telephone:</FONT>")
    'Must make all nested elements as a paragraph though - cannot add to the same paragraph several small strings and tags
    Public Sub AddNewLine()
        Document.Add(New Phrase(Chunk.NEWLINE)) 'used to start a new line
    End Sub

    Public Sub Add(Text As String)
        Document.Add(New Phrase(Text, DocumentDefaultFont))
    End Sub

    Public Sub Add(Text As String, TextFont As Font)
        Document.Add(New Phrase(Text, TextFont))
    End Sub

    Public Sub Add(Text As String, TextFont As Font, TextColor As BaseColor)
        Document.Add(New Phrase(Text, ColorTextFont(TextFont, TextColor)))
    End Sub

    'MakeColoredFont()
    'If you want to add colored text to a document make a font in the color you want, then 
    'Font normalfont = FontFactory.GetFont(FontFactory.TIMES, 12, Font.NORMAL, BaseColor.BLACK).
    'If you use this font, the text will always use the color black.
    'To add text with a different color) you can create a different instance:
     '   Font coloredFont = new Font(normalFont); coloredFont.setColor(BaseColor.BLUE);
        Public Shared Function ColorTextFont(TextFont As Font, TextColor As BaseColor) As Font
        ' Copied so the shared FontSizeN fonts keep their colour.
        Dim coloredFont As Font = New Font(TextFont)
        coloredFont.Color = TextColor
        Return coloredFont
    End Function


    'see Best Practices - These should probably be Phrases (but work as Paragraphs)
    'Justification (but slower): 
    'http://developers.itextpdf.com/examples/best-itext-practices/437
    'Add a string of text as a paragraph
    Public Sub AddParagraph(Text As String)
        Document.Add(New Paragraph(Text, DocumentDefaultFont))
    End Sub

    Public Sub AddParagraph(Text As String, TextFont As Font)
        Document.Add(New Paragraph(Text, TextFont))
    End Sub

    Public Sub AddParagraph(Text As String, TextFont As Font, TextColor As BaseColor)
        Document.Add(New Paragraph(Text, ColorTextFont(TextFont, TextColor)))
    End Sub

    Public Sub AddSpacedParagraph(Text1 As String, Text2 As String, Optional Text3 As String = "")
        Document.Add(MakeSpacedParagraph(New VerticalPositionMark, Text1, Text2, Text3, DocumentDefaultFont))
    End Sub

    Public Sub AddDotSpacedParagraph(Text1 As String, Text2 As String, Optional Text3 As String = "")
        Document.Add(MakeSpacedParagraph(New DottedLineSeparator, Text1, Text2, Text3, DocumentDefaultFont))
    End Sub

    ''' <summary>
    ''' Separator chunks take up the free space on the line. With Text3 empty, Text1 sits at the
    ''' left margin and Text2 at the right; otherwise the space is shared between the two
    ''' separators. Text3 must not be Nothing.
    ''' </summary>
    Public Shared Function MakeSpacedParagraph(Separator As IDrawInterface, Text1 As String, Text2 As String, Text3 As String, TextFont As Font) As Paragraph
        MakeSpacedParagraph = New Paragraph
        With MakeSpacedParagraph
            ' Set before adding text, because strings added to a paragraph take its font.
            .Font = TextFont
            .Add(New Chunk(Text1, TextFont))
            .Add(New Chunk(Separator))
            .Add(New Chunk(Text2, TextFont))
            If Text3.Length > 0 Then
                .Add(New Chunk(Separator))
                .Add(New Chunk(Text3, TextFont))
            End If
        End With
    End Function

    'Tables (with or without columns) use PDFPTable  - see objPDFTable



    'Column Text
    Public Sub SetColumns(NumColumns As Integer, Spacing As Single)
        ' Letter with 1 inch margins leaves 468 points. Two columns with 0.25 inch spacing (18
        ' points) are each (468 - 18) / 2 = 225 points wide, spanning 72..297 and 315..540.
        ' NumColumns must be at least 1.
        Dim Width As Single = (Document.Right - Document.Left - (NumColumns - 1) * Utilities.InchesToPoints(Spacing)) / NumColumns 'space between each column
        ReDim COLUMNS(NumColumns - 1, 3)
        'define columns
        For Ctr As Integer = 0 To NumColumns - 1
            COLUMNS(Ctr, 0) = Document.Left + Ctr * (Width + Utilities.InchesToPoints(Spacing))
            COLUMNS(Ctr, 1) = Document.Bottom 'farthest down the page that we will go
            COLUMNS(Ctr, 2) = COLUMNS(Ctr, 0) + Width
            ' This top is captured once, so columns on later pages also start at this height
            ' rather than at the top margin.
            COLUMNS(Ctr, 3) = Writer.GetVerticalPosition(False) 'medianbox.Top - 0.5 inch - current inch
        Next
        ColumnNumber = 0

        'setup current column information
        ColumnTextWriter = New ColumnText(Writer.DirectContent)
        ColumnTextWriter.SetSimpleColumn(COLUMNS(ColumnNumber, 0), COLUMNS(ColumnNumber, 1), COLUMNS(ColumnNumber, 2), COLUMNS(ColumnNumber, 3))
        ColumnTextWriter.YLine = COLUMNS(ColumnNumber, 3)
    End Sub

    'This adds the column text until there is nothing more to add.
    'ColumnText.Go(boolean simulate)
    'true if all the text doesn't fit inside the composite rectangle; false otherwise.
    Public Sub Add(PDFcolumntextblock As objTextBlock, Optional KeepLinesTogether As Boolean = False)
        With ColumnTextWriter
            Dim LastYLine As Single = .YLine
            .AddText(PDFcolumntextblock)
            ' When KeepLinesTogether is True this Go only simulates, measuring whether the block
            ' fits without drawing anything.
            Dim Status As Integer = .Go(KeepLinesTogether)
            Do
            'check if not enough room in this column and if so, goto next one
            If ColumnText.HasMoreText(Status) Then 'we are not done putting this text block into columns
                ColumnNumber += 1
                ' UBound gives NumColumns - 1, so with 3 columns the sequence is 0, 1, 2, 0, and
                ' wrapping back to 0 starts a new page.
                ColumnNumber = ColumnNumber Mod (UBound(COLUMNS) + 1)
                If ColumnNumber = 0 Then
                    Document.NewPage()
                End If

                'reset column data
                .SetSimpleColumn(COLUMNS(ColumnNumber, 0), COLUMNS(ColumnNumber, 1), COLUMNS(ColumnNumber, 2), COLUMNS(ColumnNumber, 3))
                ' Kept-together text is then rewritten from the top of the new column.
                LastYLine = COLUMNS(ColumnNumber, 3)

                ' Go consumed what fit, so this continues with the remaining lines in the new
                ' column.
                If Not KeepLinesTogether Then Status = .Go(False) 'make another attempt at adding the textblock to the columns
            End If

            If KeepLinesTogether Then
                ' A simulated Go still consumes the text and moves YLine, so both are restored
                ' before the real write.
                .YLine = LastYLine
                .SetText(PDFcolumntextblock)
                Status = .Go(False)
                ' Any text left after the real write continues in the following columns.
                KeepLinesTogether = False
            End If
            Loop While ColumnText.HasMoreText(Status)
        End With
    End Sub

    Public Sub Add(Table As objPDFtable)
        Document.Add(Table)
    End Sub

End Class
