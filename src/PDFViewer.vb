' Shared helpers that open PDF files through FormPDFviewer. Show displays a file modally and can
' delete it afterwards if it is unchanged. Print sends files to one reused viewer and records
' their names. ShowUserGuide keeps a single modeless guide window, bringing it forward instead of
' opening another. The three viewer fields keep their values between calls.
Option Compare Text

Public Class PDFViewer
    Public Shared PrintViewer As FormPDFviewer = Nothing
    Public Shared PrintedFiles As New Collection
    Public Shared HelpViewer As FormPDFviewer = Nothing

    Private Shared UserGuideName As String = Database_MANAGER.DatabaseFullName & " User Guide"

    Public Shared Sub Show(ByVal Caption As String, ByVal FileName As String, Optional DeleteIfNotSaved As Boolean = True)
        Dim modDate As Date? = Nothing
        If DeleteIfNotSaved Then
            Try
                modDate = My.Computer.FileSystem.GetFileInfo(FileName).LastWriteTime
            Catch ex As Exception
                ExceptionHandling.Log(ex, "PDFViewer.Show.GetFileInfo:" & FileName)
            End Try
        Else
            modDate = Nothing
        End If
        Using viewer As New FormPDFviewer(Caption, FileName)
            With viewer
                ' Without a reader no dialog opens, yet an unchanged file is still deleted below.
                If .ReaderAvailable Then
                    viewer.ShowDialog()
                End If
            End With
        End Using
        If modDate IsNot Nothing Then
            Try
                With My.Computer.FileSystem
                    If modDate = .GetFileInfo(FileName).LastWriteTime Then
                        .DeleteFile(FileName)
                    End If
                End With
            Catch ex As Exception
                ExceptionHandling.Log(ex, "PDFViewer.Show.DeleteFile:" & FileName)
            End Try
        End If
    End Sub
    Public Shared Sub Print(ByVal FileName As String)
        If PrintViewer Is Nothing Then
            PrintViewer = New FormPDFviewer
        End If
        With PrintViewer
            If .ReaderAvailable Then
                .PrintAll(FileName)
            End If
        End With
        ' The name is recorded even when no reader was available and nothing printed.
        PrintedFiles.Add(FileName)
    End Sub
    Public Shared Sub ShowUserGuide()
        ' A guide window the user has closed is disposed, so the reference is cleared and a fresh
        ' one is created.
        If HelpViewer IsNot Nothing AndAlso HelpViewer.IsDisposed Then
            HelpViewer = Nothing
        End If
        If HelpViewer IsNot Nothing Then
            With HelpViewer
                If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then .WindowState = System.Windows.Forms.FormWindowState.Normal
                .Activate()
            End With
        Else
            With My.Computer.FileSystem
                Dim fn As String = .CombinePath(My.Application.Info.DirectoryPath, UserGuideName & ".pdf")
                If .FileExists(fn) Then
                    HelpViewer = New FormPDFviewer(UserGuideName, fn)
                    With HelpViewer
                        If .ReaderAvailable Then
                            .Show()
                        Else
                            HelpViewer.Dispose()
                        End If
                    End With
                Else
                    MsgBox("Cannot locate User Guide", , My.Resources.DatabaseName)
                End If
            End With
        End If
    End Sub
End Class
