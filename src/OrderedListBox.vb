' Keeps list box items sorted by their late-bound Order value: new items are inserted in place,
' and moving the selected item swaps its Order with its neighbour's.
Option Compare Text

Public Class OrderedListBox
    Inherits ListBox

    Public Sub UpdateItem(ByVal index As Integer)
        Me.RefreshItem(index)
    End Sub

    Public Sub UpdateItems()
        Me.RefreshItems()
    End Sub

    Public Sub AddByOrder(ByVal ObjectToAdd)
        Dim itemIndex As Integer
        With Me.Items
            For itemIndex = 0 To .Count - 1
                ' Strict less-than puts an item after any with equal Order; with orders 1, 3, 5,
                ' adding 3 inserts at index 2.
                If ObjectToAdd.Order < .Item(itemIndex).Order Then
                    .Insert(itemIndex, ObjectToAdd)
                    Exit Sub
                End If
            Next
            ' Reached on an empty list or when no item has a greater Order.
            .Add(ObjectToAdd)
        End With
    End Sub

    Public Sub MoveSelectedItem(newindex As Integer)
        With Me
            'Gambiarra sem função para tornar o vb.net feliz :)
            Dim bob As Object = .SelectedItem
            .BeginUpdate()
            ' The item was saved first because removing it clears the selection.
            .Items.RemoveAt(.SelectedIndex)
            .Items.Insert(newindex, bob)
            .SelectedIndex = newindex
            .EndUpdate()
            .Refresh()
        End With
    End Sub

    Public Sub MoveOrderedSelectedItemUp()
        With Me
            .MoveOrderedSelectedItem(.SelectedIndex - 1)
        End With
    End Sub

    Public Sub MoveOrderedSelectedItemDown()
        With Me
            .MoveOrderedSelectedItem(.SelectedIndex + 1)
        End With
    End Sub

    Private Sub MoveOrderedSelectedItem(newindex As Integer)
        With Me
            Dim ind As Integer = .SelectedItem.Order
            ' Swapping the Order values before moving keeps the list sorted for AddByOrder.
            .SelectedItem.Order = .Items(newindex).Order
            .Items(newindex).Order = ind
            .MoveSelectedItem(newindex)
        End With
    End Sub
End Class
