Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' Where objPdfDocument.ShowPageNumber puts the page number in the footer (an Element.ALIGN_*
''' value).
''' </summary>
Public Enum PageNumberAlignment
    RIGHT = Element.ALIGN_RIGHT
End Enum

''' <summary>
''' Writes the header and footer phrases (slots 0, 1 and 2 are left, centre and right) in their
''' bands as each page ends, and "Page n" at the foot of the footer band when an alignment is set.
''' The first page, and the first page after ResetPageNumber, uses FirstPageHeader and
''' FirstPageFooter when they have been set.
''' </summary>
Public Class objHeaderFooter
    Inherits PdfPageEventHelper

    Public Header(2) As Phrase
    Public Footer(2) As Phrase
    Public FirstPageHeader() As Phrase = Nothing
    Public FirstPageFooter() As Phrase = Nothing
    Private HeaderBlock As Rectangle
    Private FooterBlock As Rectangle
    Private PageNumber As Integer = 0
    Private PageNumberAlign As Integer
    Private ShowPageNumber As Boolean = False

    Public Sub New(HeaderRectangle As Rectangle, FooterRectangle As Rectangle)
        HeaderBlock = HeaderRectangle
        FooterBlock = FooterRectangle
    End Sub

    Public WriteOnly Property SetPageNumberAlignment As Integer
        Set(value As Integer)
            PageNumberAlign = value
            ShowPageNumber = True
        End Set
    End Property

    ''' <summary>
    ''' The next page to end is numbered 1.
    ''' </summary>
    Public Sub ResetPageNumber()
        PageNumber = 0
    End Sub

    Public Overrides Sub OnEndPage(writer As PdfWriter, document As Document)
        PageNumber += 1
        Dim Canvas As PdfContentByte = writer.DirectContent
        WriteBlock(Canvas, If(PageNumber = 1 AndAlso FirstPageHeader IsNot Nothing, FirstPageHeader, Header), HeaderBlock)
        WriteBlock(Canvas, If(PageNumber = 1 AndAlso FirstPageFooter IsNot Nothing, FirstPageFooter, Footer), FooterBlock)
        If ShowPageNumber Then
            Dim X As Single
            Select Case PageNumberAlign
                Case Element.ALIGN_LEFT : X = FooterBlock.Left
                Case Element.ALIGN_CENTER : X = (FooterBlock.Left + FooterBlock.Right) / 2
                Case Else : X = FooterBlock.Right
            End Select
            ColumnText.ShowTextAligned(Canvas, PageNumberAlign, New Phrase("Page " & PageNumber, PdfDefaultFont.NORMAL), X, FooterBlock.Bottom, 0)
        End If
    End Sub

    Private Shared Sub WriteBlock(Canvas As PdfContentByte, Slots() As Phrase, Block As Rectangle)
        Dim Alignments() As Integer = {Element.ALIGN_LEFT, Element.ALIGN_CENTER, Element.ALIGN_RIGHT}
        For Slot As Integer = 0 To 2
            If Slots(Slot) IsNot Nothing Then
                Dim Text As New ColumnText(Canvas)
                Text.SetSimpleColumn(Block.Left, Block.Bottom, Block.Right, Block.Top)
                Text.SetLeading(0, 1.2)
                Text.Alignment = Alignments(Slot)
                Text.AddText(Slots(Slot))
                Text.Go()
            End If
        Next
    End Sub
End Class
