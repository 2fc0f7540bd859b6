' Builds a list of mailing-label strings for one chosen category of households, then turns that
' list into a PDF of label sheets and opens it in the viewer. The public Create handler takes the
' category from the clicked control's text and hands it to the private Create, which filters
' households and collects labels before calling CreateDocument. CreateDocument asks the user for a
' sheet format and fills an objLabelsDocument. Option Compare Text makes the Select Case matches
' below ignore case.
Option Compare Text

Imports iTextSharp.text
Imports iTextSharp.text.pdf

Public Class Labels
    Public Const CONGREGATION As String = "Congregation Households"
    Public Const MEMBERS = "Member Households"
    Public Const HOUSEHOLDS_DONORS = "Households and Donors"
    Public Const HOUSEHOLDS_NO_EMAIL = "Households without Email"
    Public Const MEMBER_HOUSEHOLDS_NO_EMAIL = "Member Households without Email"
    Public Const PAPER_NEWSLETTER = "Households Receiving Paper Newsletter"
    Public Const RE_FAMILIES = "RE Families"
    Public Const RE_CONTACTS = "RE Contacts"
    Public Const RE_TEACHERS = "RE Teachers"
    ''' <summary>
    ''' The names are listed in declaration order in the format picker, and the picked index is cast
    ''' straight back to this enum, so the member order must match the list order.
    ''' </summary>
    Public Enum LabelTypes
        Sheet_of_21
        Sheet_of_24
        Sheet_of_30
        Sheet_of_33
    End Enum
    Public Shared Sub Create(sender As Object, e As EventArgs)
        ' Late-bound read of the control's Text, so this handler depends on Option Strict being
        ' off. Text that matches no constant gets the same treatment as CONGREGATION.
        Create(sender.text)
    End Sub
    Private Shared Sub Create(SelectedLabels As String)

        StatusBarManager.Wait("creating mailing labels")
        StatusBarManager.Maximum = Databases.Households.Count
        Dim LabelsSet As New ArrayList
        For Each Household As objHousehold In Databases.Households.Records
            With Household
                Select Case SelectedLabels
                    Case CONGREGATION
                        ' Currently does nothing special...
                    Case MEMBERS
                        If .IsMemberHousehold Then
                            ' Do nothing special
                        Else
                            GoTo NextHousehold
                        End If
                    Case HOUSEHOLDS_DONORS
                        ' Households with more than one congregant get the household label plus
                        ' one label per congregant with transactions. A one-congregant household
                        ' falls through and gets only the standard label.
                        If .Congregants.Count > 1 Then
                            LabelsSet.Add(Utilities.MailingLabel(Household))
                            For Each Cong As objIndividual In .Congregants
                                If Cong.HasTransactions Then
                                    LabelsSet.Add(Cong.Name & vbLf & .MailingAddress)
                                End If
                            Next
                            GoTo NextHousehold
                        End If
                    Case HOUSEHOLDS_NO_EMAIL
                        If .HasEmailAddress Then
                            GoTo NextHousehold
                        End If
                        ' Otherwise do nothing special
                    Case MEMBER_HOUSEHOLDS_NO_EMAIL
                        If Not .IsMemberHousehold Then GoTo NextHousehold
                        If .HasEmailAddress Then GoTo NextHousehold
                        ' Otherwise do nothing special
                    Case PAPER_NEWSLETTER
                        If .SendPaperNewsletter Then
                            ' Do nothing special
                        Else
                            GoTo NextHousehold
                        End If
                    Case RE_FAMILIES
                        If Databases.Households.HasMinorStudents(Household) Then
                            ' Do nothing special
                        Else
                            GoTo NextHousehold
                        End If
                    ' Only primary contacts in households with minor students get labels, each
                    ' addressed by name. No household label is added.
                    Case RE_CONTACTS
                        If Not Databases.Households.HasMinorStudents(Household) Then GoTo NextHousehold
                        For Each Congregant As objIndividual In .Congregants
                            If Congregant.IsREPrimaryContact Then
                                LabelsSet.Add(Congregant.Name & vbLf & .MailingAddress)
                            End If
                        Next
                        GoTo NextHousehold
                    ' Teachers from any household get a named label. No household label is added.
                    Case RE_TEACHERS
                        For Each Congregant As objIndividual In .Congregants
                            If Databases.Households.IsTeacher(Congregant) Then
                                LabelsSet.Add(Congregant.Name & vbLf & .MailingAddress)
                            End If
                        Next
                        GoTo NextHousehold
                End Select
                LabelsSet.Add(Utilities.MailingLabel(Household))
            End With
' Advance runs once per household, skipped or not, so the progress bar reaches the Maximum set
' from Households.Count.
NextHousehold:
            StatusBarManager.Advance()
        Next
        ' When no labels were collected, the user sees a message and no PDF is created.
        If LabelsSet.Count > 0 Then
            CreateDocument("Mailing Labels--" & SelectedLabels, LabelsSet)
        Else
            MsgBox("No items found", MsgBoxStyle.OkOnly, SelectedLabels)
        End If
        StatusBarManager.Clear()
    End Sub
    Public Shared Sub CreateDocument(LabelsName As String, LabelsSet As ArrayList)

        Dim Filename As String = FileSystemInterface.DefaultFilename(Folders.TEMP, LabelsName & " " & Format(Now, "MMM-dd-yyyy")) & ".pdf"
        Dim LabelsType As LabelTypes
        Using GetLabelsType As New formSimpleSelectList("Mailing labels format", [Enum].GetNames(GetType(LabelTypes)), True)
            With GetLabelsType
                ' Index 2 is Sheet_of_30, which is the default selection.
                .SelectList.SelectedIndex = 2
                ' Cancelling returns before any labels document is created.
                If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                LabelsType = .SelectList.SelectedIndex
            End With
        End Using
        With New objLabelsDocument
            If .CreateLabels(Filename, LabelsType) Then
                Dim Address As String
                ' Every item in LabelsSet must be a String, or the loop's conversion fails.
                For Each Address In LabelsSet
                    .AddLabel(Address)
                Next
                ' Close is called on both paths, but the viewer opens only when CreateLabels
                ' succeeded.
                .Close()
                PDFViewer.Show(LabelsName, Filename, True)
            Else
                .Close()
            End If
        End With
    End Sub
End Class
