' Stand-in for the sample-code AutoCompleteComboBox.SuggestComboBox control. Only the members the
' code calls. While the user types, a list under the box offers the items whose text contains what
' was typed; a click or Enter takes the suggestion.
Namespace AutoCompleteComboBox

    Public Class SuggestComboBox
        Inherits ComboBox

        Private ReadOnly suggestions As New ListBox()

        ''' <summary>Whether an item text (first argument) matches the typed text; Nothing = contains, ignoring case.</summary>
        Public Property FilterRule As Func(Of String, String, Boolean)
        ''' <summary>The texts of the items; Nothing = each item's display text.</summary>
        Public Property PropertySelector As Func(Of ObjectCollection, IEnumerable(Of String))
        ''' <summary>Sort key of a suggestion; Nothing = items that start with the typed text first.</summary>
        Public Property SuggestListOrderRule As Func(Of String, String)
        Public Property SuggestBoxHeight As Integer = 96

        Public Sub New()
            suggestions.Visible = False
            suggestions.TabStop = False
            AddHandler suggestions.MouseClick, Sub() TakeSuggestion()
        End Sub

        Private Function ItemTexts() As IEnumerable(Of String)
            If PropertySelector IsNot Nothing Then Return PropertySelector(Items)
            Return Items.Cast(Of Object)().Select(Function(i) GetItemText(i))
        End Function

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Not Focused Then Return
            Dim typed As String = Text
            If typed.Trim() = "" Then
                suggestions.Visible = False
                Return
            End If
            Dim match As Func(Of String, String, Boolean) = If(FilterRule, Function(item, t) item.IndexOf(t, StringComparison.CurrentCultureIgnoreCase) >= 0)
            Dim order As Func(Of String, String) = If(SuggestListOrderRule, Function(item) If(item.StartsWith(typed, StringComparison.CurrentCultureIgnoreCase), "0", "1") & item)
            Dim found As String() = ItemTexts().Where(Function(i) i IsNot Nothing AndAlso match(i, typed)).OrderBy(order).ToArray()
            If found.Length = 0 Then
                suggestions.Visible = False
                Return
            End If
            If suggestions.Parent Is Nothing AndAlso FindForm() IsNot Nothing Then FindForm().Controls.Add(suggestions)
            If suggestions.Parent Is Nothing Then Return
            suggestions.Items.Clear()
            suggestions.Items.AddRange(found)
            suggestions.Font = Font
            Dim p As Point = suggestions.Parent.PointToClient(Parent.PointToScreen(New Point(Left, Bottom)))
            suggestions.SetBounds(p.X, p.Y, Width, SuggestBoxHeight)
            suggestions.Visible = True
            suggestions.BringToFront()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If suggestions.Visible Then
                Select Case e.KeyCode
                    Case Keys.Down
                        suggestions.SelectedIndex = Math.Min(suggestions.Items.Count - 1, suggestions.SelectedIndex + 1)
                        e.Handled = True
                    Case Keys.Up
                        suggestions.SelectedIndex = Math.Max(0, suggestions.SelectedIndex - 1)
                        e.Handled = True
                    Case Keys.Enter
                        TakeSuggestion()
                        e.Handled = True
                    Case Keys.Escape
                        suggestions.Visible = False
                        e.Handled = True
                End Select
            End If
            If Not e.Handled Then MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            If Not suggestions.Focused Then suggestions.Visible = False
            MyBase.OnLostFocus(e)
        End Sub

        ''' <summary>Puts the chosen suggestion in the box and selects the matching item.</summary>
        Private Sub TakeSuggestion()
            If suggestions.SelectedIndex < 0 AndAlso suggestions.Items.Count > 0 Then suggestions.SelectedIndex = 0
            If suggestions.SelectedItem Is Nothing Then Return
            Dim chosen As String = suggestions.SelectedItem.ToString()
            suggestions.Visible = False
            Dim index As Integer = FindStringExact(chosen)
            If index >= 0 Then SelectedIndex = index Else Text = chosen
            Focus()
            SelectionStart = Text.Length
        End Sub
    End Class

End Namespace
