' Base for named, ordered list entries stored through id, name and order columns; subclasses call
' these LoadFromEntry and SaveToEntry overrides first and then add their own columns.
Option Compare Text

Partial Public MustInherit Class objBaseList
   Inherits objBaseEntryWithStatus

   Public ID As String = ""
   Public Name As String = ""
   Public Order As Integer

   Protected Sub New()
      MyBase.New()
   End Sub

   Public Overrides Function ToString() As String
      Return Name
   End Function

   Protected Overrides ReadOnly Property DatabaseQuery As String
      Get
         Return "id"
      End Get
   End Property

   Protected Overrides Sub LoadFromEntry(DBrecord As BaseDatabaseRecord)
      MyBase.LoadFromEntry(DBrecord)
      With DBrecord
         ID = .Entry("id")
         Name = .Entry("name")
         Order = Value.ToInteger(.Entry("order"))
      End With
   End Sub

   Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
      Dim DBentries As DatabaseEntryCollection = MyBase.SaveToEntry()
      ' A blank ID is filled with the instance's record count plus one, converted into the String
      ' field.
      If Check.IsBlank(ID) Then
         ID = DBinstance.RecordsCount + 1
      End If
      With DBentries
         .Add("id", ID)
         .Add("name", Name)
         ' Inactive entries store "n" instead of an order number.
         .Add("order", IIf(IsActive, Order, "n"))
      End With
      Return DBentries
   End Function

End Class
