Option Compare Text
Option Explicit On
Option Strict On
Option Infer Off

Public Class objAutomaticPayment
  Inherits objBaseTransaction

  Public StartDate As Date? = Nothing
  Public EndDate As Date? = Nothing
  Public NextDate As Date? = Nothing

#Region " New "

  Public Sub New(ByVal DB As DatabaseInstance)
    Me.DBinstance = DB
  End Sub

  Public Sub New(ByVal DBrecord As BaseDatabaseRecord)
    Me.LoadFromEntry(DBrecord)
  End Sub

#End Region

#Region " Properties "

  ''' <summary>
  ''' Existence depends on a start date, not on a record number.
  ''' </summary>
  Public Overrides ReadOnly Property Exists As Boolean
    Get
      Return (Me.StartDate IsNot Nothing)
    End Get
  End Property

  Public ReadOnly Property IsActive As Boolean
    Get
      ' EndDate is not consulted here. Clearing NextDate deactivates the payment but keeps the
      ' record.
      Return ((Me.StartDate IsNot Nothing) AndAlso (Me.NextDate IsNot Nothing))
    End Get
  End Property

#End Region

#Region " Interface "

  Public Overrides Function ToString() As String
    Return (Me.RecordID)
  End Function

#End Region

#Region " Update "

  Public Sub Update()
    Me.SaveToDatabase()
  End Sub

#End Region

#Region " Load "

  Protected Overrides Sub LoadFromEntry(ByVal DBrecord As BaseDatabaseRecord)
    MyBase.LoadFromEntry(DBrecord)
    With DBrecord
      Me.StartDate = Value.ToDate(.Entry("startdate"))
      Me.EndDate = Value.ToDate(.Entry("enddate"))
      Me.NextDate = Value.ToDate(.Entry("nextdate"))
    End With
  End Sub

#End Region

#Region " Save "

  Protected Overrides Function SaveToEntry() As DatabaseEntryCollection
    ' The ID is assigned before the base save so that it is included in the entry. It is one more
    ' than the highest stored ID (not the row count), so an ID freed by a removal is not repeated.
    If (Check.IsBlank(Me.ID)) Then Me.ID = CStr(Me.DBinstance.Records().Select(Function(R) Value.ToInteger(R.Entry("id"))).DefaultIfEmpty().Max() + 1)
    Dim Entry As DatabaseEntryCollection = MyBase.SaveToEntry()
    With Entry
      .Add("startdate", Formatted.AsDateShort(Me.StartDate))
      .Add("enddate", Formatted.AsDateShort(Me.EndDate))
      .Add("nextdate", Formatted.AsDateShort(Me.NextDate))
    End With
    Return Entry
  End Function

#End Region

End Class
