Imports UglyToad.PdfPig

''' <summary>
''' Shows a PDF document and prints PDF files. The read-only page text box (PageText) is a stand-in
''' for the Windows-only PDF reader control this form hosted: it shows the text of each page, read
''' with PdfPig, and Save As keeps a copy of the file. ReaderAvailable is False when the file could
''' not be read. PrintAll hands a file to the system's print command (lp).
''' </summary>
Public Class FormPDFviewer
    Private DocumentFileName As String = ""
    Private Available As Boolean = True

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Sub New(Caption As String, FileName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Caption
        DocumentFileName = FileName
        Try
            Dim Pages As New System.Text.StringBuilder
            ' Read whole and closed again, so the file can be deleted while the form is open.
            Using Document As PdfDocument = PdfDocument.Open(FileName)
                For Each Page As Content.Page In Document.GetPages()
                    Pages.Append("--- Page " & Page.Number & " of " & Document.NumberOfPages & " ---" & vbLf)
                    ' Words sharing a baseline make a line, top line first. A word after a wider gap
                    ' than a space goes near its place across the page (one character for every 4.5
                    ' points), so table columns line up.
                    For Each Line In Page.GetWords().GroupBy(Function(w) Math.Round(w.Letters(0).StartBaseLine.Y)).OrderByDescending(Function(l) l.Key)
                        Dim LineText As New System.Text.StringBuilder
                        Dim LastRight As Double = -100
                        For Each Word As Content.Word In Line.OrderBy(Function(w) w.BoundingBox.Left)
                            If Word.BoundingBox.Left - LastRight < 6 Then
                                LineText.Append(" ")
                            Else
                                LineText.Append(" "c, Math.Max(CInt(Word.BoundingBox.Left / 4.5) - LineText.Length, Math.Min(LineText.Length, 2)))
                            End If
                            LineText.Append(Word.Text)
                            LastRight = Word.BoundingBox.Right
                        Next
                        Pages.Append(LineText.ToString & vbLf)
                    Next
                    Pages.Append(vbLf)
                Next
            End Using
            PageText.Text = MultilineStringWIN(Pages.ToString)
            ' An empty selection, so the text is not all selected when the box first takes the focus.
            PageText.Select(0, 0)
        Catch ex As Exception
            ExceptionHandling.Log(ex, "FormPDFviewer.New:" & FileName)
            MsgBox("Unable to read document.", MsgBoxStyle.OkOnly, My.Computer.FileSystem.GetName(FileName))
            Available = False
        End Try
    End Sub

    Public ReadOnly Property ReaderAvailable As Boolean
        Get
            Return Available
        End Get
    End Property

    Public Sub PrintAll(FileName As String)
        Try
            Dim Info As New ProcessStartInfo("lp", """" & FileName & """")
            Info.UseShellExecute = False
            Info.RedirectStandardError = True
            Using PrintCommand As Process = Process.Start(Info)
                Dim Errors As String = PrintCommand.StandardError.ReadToEnd()
                PrintCommand.WaitForExit()
                If PrintCommand.ExitCode <> 0 Then MsgBox(Errors, , "Print Error")
            End Using
        Catch ex As Exception
            ExceptionHandling.Log(ex, "FormPDFviewer.PrintAll:" & FileName)
            MsgBox(ex.Message, , "Print Error")
        End Try
    End Sub

    ''' <summary>
    ''' Saving over the shown file itself only updates its write time, which tells PDFViewer.Show
    ''' to keep it.
    ''' </summary>
    Private Sub SaveAsButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveAsButton.Click
        Using SaveDialog As New SaveFileDialog
            With SaveDialog
                .Filter = "PDF (*.pdf)|*.pdf"
                .Title = "Save " & Me.Text
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                .FileName = My.Computer.FileSystem.GetName(DocumentFileName)
                If .ShowDialog() = DialogResult.OK Then
                    Try
                        If IO.Path.GetFullPath(.FileName) = IO.Path.GetFullPath(DocumentFileName) Then
                            IO.File.SetLastWriteTime(DocumentFileName, Now)
                        Else
                            My.Computer.FileSystem.CopyFile(DocumentFileName, .FileName, True)
                        End If
                    Catch ex As Exception
                        ExceptionHandling.Log(ex, "FormPDFviewer.SaveAs:" & .FileName)
                        MsgBox("Unable to save document.", MsgBoxStyle.OkOnly, My.Computer.FileSystem.GetName(.FileName))
                    End Try
                End If
            End With
        End Using
    End Sub
End Class
