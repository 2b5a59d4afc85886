' Stand-in for the sample-code MultiColumnComboBoxDemo.MultiColumnComboBox control. Only the members
' the code calls. A ComboBox that, owner-drawn, shows every column of a bound row side by side.
Namespace MultiColumnComboBoxDemo

    Public Class MultiColumnComboBox
        Inherits ComboBox

        Public Sub New()
            DrawMode = DrawMode.OwnerDrawVariable
        End Sub

        ''' <summary>The texts of the item's columns (a bound DataRowView), or the item's text.</summary>
        Private Function Columns(ByVal item As Object) As String()
            Dim row As DataRowView = TryCast(item, DataRowView)
            If row Is Nothing Then Return New String() {GetItemText(item)}
            Return row.Row.ItemArray.Select(Function(v) Convert.ToString(v)).ToArray()
        End Function

        Protected Overrides Sub OnMeasureItem(ByVal e As MeasureItemEventArgs)
            e.ItemHeight = Font.Height + 2
            MyBase.OnMeasureItem(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim parts As String() = Columns(Items(e.Index))
                Dim fore As Color = If((e.State And DrawItemState.Selected) = DrawItemState.Selected, SystemColors.HighlightText, ForeColor)
                Dim colWidth As Integer = Math.Max(1, e.Bounds.Width \ parts.Length)
                For i As Integer = 0 To parts.Length - 1
                    Dim r As New Rectangle(e.Bounds.X + i * colWidth, e.Bounds.Y, colWidth, e.Bounds.Height)
                    TextRenderer.DrawText(e.Graphics, parts(i), Font, r, fore, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    If i > 0 Then e.Graphics.DrawLine(SystemPens.GrayText, r.X - 1, r.Y, r.X - 1, r.Bottom)
                Next
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

End Namespace
