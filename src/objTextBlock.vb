Imports iTextSharp.text

''' <summary>
''' A block of text in several fonts, used as a header slot or as column text. AddParagraph ends
''' its text with a line break; Add continues the current line.
''' </summary>
Public Class objTextBlock
    Inherits Phrase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub AddParagraph(Text As String, TextFont As Font)
        MyBase.Add(New Chunk(Text, TextFont))
        MyBase.Add(Chunk.NEWLINE)
    End Sub

    Public Overloads Sub Add(Text As String)
        Add(Text, PdfDefaultFont.NORMAL)
    End Sub

    Public Overloads Sub Add(Text As String, TextFont As Font)
        MyBase.Add(New Chunk(Text, TextFont))
    End Sub
End Class
