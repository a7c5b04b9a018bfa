''' <summary>
''' A text cell that shows and takes its value masked by PasswordChar.
''' </summary>
Public Class DataGridViewPasswordTextBoxCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Clone copies this, as the base Clone does not carry over properties a subclass adds.
    ''' </summary>
    Public Property PasswordChar As Char

    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer,
                                  cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String,
                                  cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        ' Only painting is masked, one mask character per formatted character, so "abc" paints as
        ' three; value passes on unmasked.
        Dim Masked As String = New String(PasswordChar, Convert.ToString(formattedValue).Length)
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, Masked, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' Masks typing too; the cast holds as a text cell's editing control derives from TextBox.
        CType(DataGridView.EditingControl, TextBox).PasswordChar = PasswordChar
    End Sub

    Public Overrides Function Clone() As Object
        ' The base Clone creates an instance of this subclass, so the assignment holds.
        Dim Copy As DataGridViewPasswordTextBoxCell = MyBase.Clone()
        Copy.PasswordChar = PasswordChar
        Return Copy
    End Function

End Class
