''' <summary>
''' A text box column whose cells take only digits, and a decimal point where AllowDecimal is set.
''' </summary>
Public Class DataGridViewNumericTextBoxColumn
    Inherits DataGridViewTextBoxColumn

    Public Property AllowDecimal As Boolean

    Public Sub New()
        CellTemplate = New DataGridViewNumericTextBoxCell()
    End Sub

    Public Overrides Function Clone() As Object
        Dim column As DataGridViewNumericTextBoxColumn = MyBase.Clone()
        column.AllowDecimal = AllowDecimal
        Return column
    End Function
End Class

Public Class DataGridViewNumericTextBoxCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid shares one editing text box among its text columns, so the key filter asks
        ' each time whose cell is being edited.
        RemoveHandler DataGridView.EditingControl.KeyPress, AddressOf NumericKeyPress
        AddHandler DataGridView.EditingControl.KeyPress, AddressOf NumericKeyPress
    End Sub

    Private Shared Sub NumericKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim box As DataGridViewTextBoxEditingControl = sender
        Dim column = TryCast(box.EditingControlDataGridView.CurrentCell.OwningColumn, DataGridViewNumericTextBoxColumn)
        If column Is Nothing Then Exit Sub
        e.Handled = Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse
            (column.AllowDecimal AndAlso e.KeyChar = "."c AndAlso Not box.Text.Contains(".")))
    End Sub
End Class
