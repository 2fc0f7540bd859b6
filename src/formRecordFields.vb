''' <summary>
''' Read-only list of a record's stored fields: the caller fills RecordFields with one row per
''' field (name, value) and sets Text to the record's name.
''' </summary>
Public Class formRecordFields

End Class
