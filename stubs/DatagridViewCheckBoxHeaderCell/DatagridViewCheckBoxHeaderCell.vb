' Stand-in for the sample-code DatagridViewCheckBoxHeaderCell (a column header with a check box that
' ticks or clears the whole column). Only the members the code calls.

Public Class DatagridViewCheckBoxHeaderCell
    Inherits DataGridViewColumnHeaderCell

    Public Delegate Sub OnCheckBoxClickedEventHandler(ByVal state As Boolean)
    Public Event OnCheckBoxClicked As OnCheckBoxClickedEventHandler

    Private isChecked As Boolean
    Private boxBounds As Rectangle

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer,
                                  ByVal dataGridViewElementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object,
                                  ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                  ByVal paintParts As DataGridViewPaintParts)
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        Dim size As Integer = Math.Min(13, cellBounds.Height - 4)
        boxBounds = New Rectangle(cellBounds.X + 4, cellBounds.Y + (cellBounds.Height - size) \ 2, size, size)
        ControlPaint.DrawCheckBox(graphics, boxBounds, If(isChecked, ButtonState.Checked, ButtonState.Normal))
        boxBounds.Offset(-cellBounds.X, -cellBounds.Y)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
        If boxBounds.Contains(e.Location) Then
            isChecked = Not isChecked
            RaiseEvent OnCheckBoxClicked(isChecked)
            If DataGridView IsNot Nothing Then DataGridView.InvalidateCell(Me)
        End If
        MyBase.OnMouseClick(e)
    End Sub
End Class
