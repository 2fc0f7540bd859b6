' Orders indexable rows by a grade held in one chosen column. Compare maps both grades to numbers
' through GradeSortOrder and returns -1, 0 or 1, and Option Compare Text makes letter grades match
' regardless of case.
Option Compare Text

Public Class GradeSortComparer
   Implements IComparer
   
   Private SortField As Integer   ' the field to be sorted

   Public Sub New(field As Integer)
     MyBase.New()
     SortField = field
   End Sub

   Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
     If GradeSortOrder(x(SortField)) < GradeSortOrder(y(SortField)) Then
       Return -1
     ElseIf GradeSortOrder(x(SortField)) > GradeSortOrder(y(SortField)) Then
       Return 1
     Else
       Return 0
     End If
   End Function

   ''' <summary>
   ''' Numeric text sorts by its own value, so "K" at 0.3 comes before "1", and "H1" ties with "9".
   ''' Unrecognised text gives 0 and ties with "0".
   ''' </summary>
   Private Function GradeSortOrder(v As String) As Single
     If IsNumeric(v) Then Return(CSng(v))
     Select Case v
       Case "N" :               Return(0.1)
       Case "PK", "PREK", "PRE-K" : Return(0.2)
       Case "K" :               Return(0.3)
       Case "H1" :              Return(9)
       Case "H2" :              Return(10)
       Case "H3" :              Return(11)
       Case "H4" :              Return(12)
       Case "**" :              Return(13)
       Case Else :              Return(0)
     End Select
   End Function
   
End Class
