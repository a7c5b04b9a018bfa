' Mono's DataGridViewCellCollection inserts a cell assigned to an index instead of replacing the
' cell there, as .NET does, so the row's later cells move one column on: the settings grid loses
' the data type behind every combo value. Grids whose rows get this handler drop the cell pushed out.
Public Module DataGridViewCellReplacement
    Public Sub KeepCellsInPlace(sender As Object, e As DataGridViewRowsAddedEventArgs)
        Dim Grid As DataGridView = sender
        For RowIndex As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
            Dim Cells As DataGridViewCellCollection = Grid.Rows(RowIndex).Cells
            AddHandler Cells.CollectionChanged,
                Sub(o As Object, Change As System.ComponentModel.CollectionChangeEventArgs)
                    If Change.Action = System.ComponentModel.CollectionChangeAction.Add And Cells.Count > Grid.ColumnCount Then
                        Cells.RemoveAt(Cells.IndexOf(Change.Element) + 1)
                    End If
                End Sub
        Next
    End Sub
End Module
