' A stand-in for the business objects of the Constant Contact .NET client library: only the members the program uses.

Namespace ConstantContactBO

    Public Enum ContactStatus
        Active
        Removed
        OptOut
        Deleted
        NoMatchFound
        RemovalRequested
        Undefined
        ActiveList
        NotSet
    End Enum

    Public Enum ContactOptSource
        ActionByVisitor
        ActionByOwner
        None
    End Enum

    ' The library's field type names; the program imports the name and uses nothing from it.
    Public Module CCFieldTypes
    End Module

    Public Class ContactList
        Public Property Id As String
        Public Property Name As String
        Public Property OptInDefault As Boolean
    End Class

    Public Class ContactOptInList
        Public Property ContactList As ContactList
        Public Property OptInSource As ContactOptSource
        Public Property OptInTime As DateTime
    End Class

    Public Class Contact
        Public Property Id As String = ""
        Public Property Status As ContactStatus = ContactStatus.Undefined
        Public Property EmailAddress As String = ""
        Public Property FirstName As String = ""
        Public Property LastName As String = ""
        Public Property OptInSource As ContactOptSource = ContactOptSource.None
        Public Property ContactLists As New List(Of ContactOptInList)
        Public Property InsertTime As DateTime
        Public Property AddressLine1 As String = ""
        Public Property City As String = ""
        Public Property StateCode As String = ""
        Public Property PostalCode As String = ""
        Public Property HomePhone As String = ""

        Public ReadOnly Property Name As String
            Get
                Return Trim(FirstName & " " & LastName)
            End Get
        End Property
    End Class

End Namespace
