' A stand-in for the Constant Contact .NET client library's Utility and for the Constant Contact service itself:
' the account's contact lists and contacts are kept in a local XML file (Utility.AccountFile) instead of on the service.

Imports System.IO
Imports System.Xml.Serialization
Imports ConstantContactBO

Namespace ConstantContactUtility

    Public Class AuthenticationData
        Friend ApiKey As String
        Friend Username As String
        Friend Password As String

        Public Sub New()
        End Sub
        Public Sub New(ByVal apiKey As String, ByVal username As String, ByVal password As String)
            Me.ApiKey = apiKey
            Me.Username = username
            Me.Password = password
        End Sub
    End Class

    Public Class ConstantException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ConstantAuthenticationException
        Inherits ConstantException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public NotInheritable Class Utility
        Private Const PageSize As Integer = 50
        Private Shared ReadOnly FileLock As New Object

        ''' <summary>
        ''' The file that stands in for the account. Set it here, or with the CALSATOR_CC_FILE environment variable
        ''' before first use; otherwise it is ConstantContact.xml in the user's application data folder, under CalsaTor.
        ''' </summary>
        Public Shared Property AccountFile As String = If(Environment.GetEnvironmentVariable("CALSATOR_CC_FILE"),
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CalsaTor", "ConstantContact.xml"))

        ''' <summary>
        ''' Only checks that the key, user name and password are not blank. The real library checks
        ''' them against the service, but here any three non-blank values pass.
        ''' </summary>
        Public Shared Sub IsValidUserAuthentication(ByVal auth As AuthenticationData)
            If auth Is Nothing OrElse String.IsNullOrWhiteSpace(auth.ApiKey) OrElse
               String.IsNullOrWhiteSpace(auth.Username) OrElse String.IsNullOrWhiteSpace(auth.Password) Then
                Throw New ConstantAuthenticationException("Authentication failed: username, password and API key are required.")
            End If
        End Sub

        Public Shared Function GetUserContactListCollection(ByVal auth As AuthenticationData, ByRef nextChunkId As String) As List(Of ContactList)
            Return GetUserContactListCollection(auth, "", nextChunkId)
        End Function
        Public Shared Function GetUserContactListCollection(ByVal auth As AuthenticationData, ByVal link As String, ByRef nextChunkId As String) As List(Of ContactList)
            Return GetPage(Open(auth).Lists, link, nextChunkId)
        End Function

        Public Shared Function GetContactCollection(ByVal auth As AuthenticationData, ByRef nextChunkId As String) As List(Of Contact)
            Return GetContactCollection(auth, "", nextChunkId)
        End Function
        Public Shared Function GetContactCollection(ByVal auth As AuthenticationData, ByVal link As String, ByRef nextChunkId As String) As List(Of Contact)
            Return GetPage(Open(auth).Contacts, link, nextChunkId)
        End Function

        Public Shared Function SearchContactByEmail(ByVal auth As AuthenticationData, ByVal emailAddresses As String(), ByRef nextChunkId As String) As List(Of Contact)
            nextChunkId = ""
            Return Open(auth).Contacts.FindAll(Function(c) emailAddresses.Contains(c.EmailAddress, StringComparer.OrdinalIgnoreCase))
        End Function

        Public Shared Function GetContactDetailsById(ByVal auth As AuthenticationData, ByVal id As String) As Contact
            Dim account = Open(auth)
            Return account.Contacts(account.IndexOf(id))
        End Function

        Public Shared Function CreateNewContact(ByVal auth As AuthenticationData, ByVal contact As Contact) As Contact
            SyncLock FileLock
                Dim account = Open(auth)
                If account.Contacts.Exists(Function(c) String.Equals(c.EmailAddress, contact.EmailAddress, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New ConstantException("Contact with email address '" & contact.EmailAddress & "' already exists.")
                End If
                ' The Id is made here as one more than the highest stored Id read as an integer:
                ' stored Ids 1, 2 and 5 give 6, and an empty account gives 1.
                contact.Id = CStr(account.Contacts.Select(Function(c) CInt(c.Id)).DefaultIfEmpty(0).Max() + 1)
                contact.Status = If(contact.ContactLists.Count > 0, ContactStatus.Active, ContactStatus.Removed)
                contact.InsertTime = DateTime.UtcNow
                account.Contacts.Add(contact)
                account.Save()
                Return contact
            End SyncLock
        End Function

        ''' <summary>
        ''' Replaces the stored contact with this one. A contact on any list is Active; one on no list is Removed,
        ''' or stays OptOut.
        ''' </summary>
        Public Shared Sub UpdateContactFullForm(ByVal auth As AuthenticationData, ByVal contact As Contact)
            SyncLock FileLock
                Dim account = Open(auth)
                Dim i = account.IndexOf(contact.Id)
                Dim stored = account.Contacts(i)
                contact.InsertTime = stored.InsertTime
                contact.Status = If(contact.ContactLists.Count > 0, ContactStatus.Active,
                                    If(stored.Status = ContactStatus.OptOut, ContactStatus.OptOut, ContactStatus.Removed))
                account.Contacts(i) = contact
                account.Save()
            End SyncLock
        End Sub

        Public Shared Sub UnsubscribeContact(ByVal auth As AuthenticationData, ByVal id As String)
            TakeOffAllLists(auth, id, ContactStatus.OptOut)
        End Sub

        Public Shared Sub RemoveContactFromAllLists(ByVal auth As AuthenticationData, ByVal id As String)
            TakeOffAllLists(auth, id, ContactStatus.Removed)
        End Sub

        Private Shared Sub TakeOffAllLists(ByVal auth As AuthenticationData, ByVal id As String, ByVal status As ContactStatus)
            SyncLock FileLock
                Dim account = Open(auth)
                With account.Contacts(account.IndexOf(id))
                    .ContactLists.Clear()
                    If .Status <> ContactStatus.OptOut Then .Status = status
                End With
                account.Save()
            End SyncLock
        End Sub

        Private Shared Function Open(ByVal auth As AuthenticationData) As Account
            IsValidUserAuthentication(auth)
            SyncLock FileLock
                Return Account.Load(AccountFile)
            End SyncLock
        End Function

        ''' <summary>
        ''' The link to a page is the index of its first item; nextChunkId is blank after the last page.
        ''' </summary>
        Private Shared Function GetPage(Of T)(ByVal items As List(Of T), ByVal link As String, ByRef nextChunkId As String) As List(Of T)
            ' The link must be a number, such as a nextChunkId from an earlier call. With 120
            ' items, link 100 gives items 100 to 119 and a blank nextChunkId, since 150 is not
            ' below 120.
            Dim start = If(String.IsNullOrEmpty(link), 0, CInt(link))
            nextChunkId = If(start + PageSize < items.Count, CStr(start + PageSize), "")
            Return items.Skip(start).Take(PageSize).ToList()
        End Function
    End Class

    ''' <summary>
    ''' The account's lists and contacts as kept in the account file. A missing file starts with one list, General Interest.
    ''' </summary>
    Friend Class Account
        Private Shared ReadOnly ListsSerializer As New XmlSerializer(GetType(List(Of ContactList)), New XmlRootAttribute("Lists"))
        Private Shared ReadOnly ContactsSerializer As New XmlSerializer(GetType(List(Of Contact)), New XmlRootAttribute("Contacts"))
        Private FileName As String
        Friend Lists As List(Of ContactList)
        Friend Contacts As List(Of Contact)

        Friend Shared Function Load(ByVal fileName As String) As Account
            Dim account As New Account With {.FileName = fileName}
            If File.Exists(fileName) Then
                Dim root = XElement.Load(fileName)
                account.Lists = CType(ListsSerializer.Deserialize(root.Element("Lists").CreateReader()), List(Of ContactList))
                account.Contacts = CType(ContactsSerializer.Deserialize(root.Element("Contacts").CreateReader()), List(Of Contact))
            Else
                account.Lists = New List(Of ContactList) From {New ContactList With {.Id = "1", .Name = "General Interest", .OptInDefault = True}}
                account.Contacts = New List(Of Contact)
                account.Save()
            End If
            Return account
        End Function

        Friend Sub Save()
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(FileName)))
            Dim doc As New XDocument(New XComment(" A stand-in for a Constant Contact account: its contact lists and contacts. "),
                                     New XElement("ConstantContactAccount", ToElement(ListsSerializer, Lists), ToElement(ContactsSerializer, Contacts)))
            doc.Save(FileName)
        End Sub

        Private Shared Function ToElement(ByVal serializer As XmlSerializer, ByVal value As Object) As XElement
            Dim doc As New XDocument
            Using writer = doc.CreateWriter()
                serializer.Serialize(writer, value, New XmlSerializerNamespaces({Xml.XmlQualifiedName.Empty}))
            End Using
            Return doc.Root
        End Function

        ''' <summary>
        ''' The index of the contact with this Id; the service's error when there is none.
        ''' </summary>
        Friend Function IndexOf(ByVal id As String) As Integer
            Dim i = Contacts.FindIndex(Function(c) c.Id = id)
            If i < 0 Then Throw New ConstantException("Contact with ID '" & id & "' does not exist.")
            Return i
        End Function
    End Class

End Namespace
