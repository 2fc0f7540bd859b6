Option Compare Text

''' <summary>
''' Keeps this computer's e-mail address lists: plain text files, one address per line, in the
''' Lists folder of the documents folder, named after the constants below. Only active households
''' (Households.Records) are read, and only congregants whose e-mail is active (an address and not
''' opted out). An address shared by several people is written once.
''' </summary>
Public Class EmailLists
    Public Const BROADCAST As String = "Broadcast Email List"
    Public Const RE_FAMILIES As String = "RE Families Email List"
    Public Const RE_CONTACTS As String = "RE Contacts Email List"
    Public Const RE_TEACHERS As String = "RE Teachers Email List"

    Private Shared BulkLists() As String = {BROADCAST}
    Private Shared RELists() As String = {RE_FAMILIES, RE_CONTACTS, RE_TEACHERS}

    ''' <summary>
    ''' Called after a congregant's e-mail changed, here or on another computer; the callers then
    ''' record the change in Settings.CongregantEmailChanged. With force False only missing lists
    ''' are written; with force True every list is rewritten.
    ''' </summary>
    Public Shared Sub Create(ByVal force As Boolean)
        CreateLists(BulkLists, force)
        CreateLists(RELists, force)
    End Sub
    ''' <summary>
    ''' Membership > Administration "Broadcast Email List": every congregant's address.
    ''' </summary>
    Public Shared Sub CreateBulk(ByVal sender As Object, ByVal e As System.EventArgs)
        MsgBox(CreateLists(BulkLists, True), MsgBoxStyle.OkOnly, sender.text)
    End Sub
    ''' <summary>
    ''' Education > Administration "RE Email Lists": the RE families, their RE contacts and the
    ''' teachers, as the RE mailing labels choose them.
    ''' </summary>
    Public Shared Sub CreateREBulk(ByVal sender As Object, ByVal e As System.EventArgs)
        MsgBox(CreateLists(RELists, True), MsgBoxStyle.OkOnly, sender.text)
    End Sub
    ''' <summary>
    ''' Writes the named lists and returns a summary, one line per list with its address count,
    ''' then the folder they were saved in.
    ''' </summary>
    Private Shared Function CreateLists(ByVal ListNames() As String, ByVal force As Boolean) As String
        Dim Summary As String = ""
        Dim FileName As String = ""
        StatusBarManager.Wait("creating email lists")
        For Each ListName As String In ListNames
            FileName = FileSystemInterface.DefaultFilename(Folders.LISTS, ListName & ".txt")
            If force OrElse Not FileSystemInterface.FileExists(FileName) Then
                Dim Addresses As ArrayList = GetAddresses(ListName)
                FileSystemInterface.WriteToTXT(FileName, Addresses)
                Summary &= ListName & ": " & Addresses.Count & " addresses" & vbLf
            End If
        Next
        StatusBarManager.Clear()
        Return Summary & vbLf & "Saved in " & FileSystemInterface.ShortFileName(My.Computer.FileSystem.GetParentPath(FileName))
    End Function
    Private Shared Function GetAddresses(ByVal ListName As String) As ArrayList
        Dim Addresses As New ArrayList
        ' Keys of a Collection ignore case, so the same address in other capitals counts as
        ' already listed.
        Dim Listed As New Collection
        For Each HH As objHousehold In Households.Records
            ' RE families and contacts come only from households with minor students.
            If (ListName = RE_FAMILIES OrElse ListName = RE_CONTACTS) AndAlso Not Households.HasMinorStudents(HH) Then Continue For
            For Each Person As objIndividual In HH.Congregants
                Dim Include As Boolean = Person.EmailActive
                Select Case ListName
                    Case RE_CONTACTS
                        Include = Include AndAlso Person.IsREPrimaryContact
                    Case RE_TEACHERS
                        Include = Include AndAlso Households.IsTeacher(Person)
                End Select
                If Include AndAlso Not Listed.Contains(Person.EmailAddress) Then
                    Listed.Add(Person.EmailAddress, Person.EmailAddress)
                    Addresses.Add(Person.EmailAddress)
                End If
            Next
        Next
        Return Addresses
    End Function
End Class
