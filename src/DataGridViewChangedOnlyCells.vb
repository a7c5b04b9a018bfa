' Mono's DataGridViewCell raises CellValueChanged even when a cell is set to the value it already
' holds; .NET raises it only for a real change, and the schedule grid's handler, which sets its own
' cells, relies on that. These cells restore that behaviour.
Public Class DataGridViewChangedOnlyTextBoxCell
    Inherits DataGridViewTextBoxCell

    Protected Overrides Function SetValue(rowIndex As Integer, value As Object) As Boolean
        If Object.Equals(GetValue(rowIndex), value) Then Return True
        Return MyBase.SetValue(rowIndex, value)
    End Function
End Class

Public Class DataGridViewChangedOnlyComboBoxCell
    Inherits DataGridViewComboBoxCell

    Protected Overrides Function SetValue(rowIndex As Integer, value As Object) As Boolean
        If Object.Equals(GetValue(rowIndex), value) Then Return True
        Return MyBase.SetValue(rowIndex, value)
    End Function
End Class
