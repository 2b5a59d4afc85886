' Stands in for the DevExpress drop-down editors (PopupBaseEdit, ComboBoxEdit, DateEdit, ColorEdit, LookUpEdit,
' GridLookUpEdit): a ButtonEdit whose combo button opens a WinForms drop-down (list, calendar, colour dialog, row grid).
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>A ButtonEdit with a drop-down: the Combo button, F4 or Alt+Down open it.</summary>
    Public Class PopupBaseEdit
        Inherits ButtonEdit

        Private m_drop As ToolStripDropDown
        Private m_host As ToolStripControlHost

        Public Event Popup As EventHandler

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemPopupBase()
        End Function

        Public ReadOnly Property IsPopupOpen As Boolean
            Get
                Return m_drop IsNot Nothing AndAlso m_drop.Visible
            End Get
        End Property

        ''' <summary>The control shown in the drop-down (Nothing: the editor has its own dialog).</summary>
        Protected Overridable Function GetPopupControl() As Control
            Return Nothing
        End Function

        ''' <summary>Opens the drop-down under the editor.</summary>
        Public Overridable Sub ShowPopup()
            If Not Enabled OrElse MyBase.Properties.ReadOnly Then Return
            Dim c As Control = GetPopupControl()
            If c Is Nothing Then Return
            If m_drop Is Nothing Then
                m_drop = New ToolStripDropDown()
                m_drop.AutoClose = True
                m_drop.Padding = Padding.Empty
                ' Mono's finalizer of a drop-down host disposes the hosted control off the UI thread and fails;
                ' the editor disposes both itself (Dispose below).
                GC.SuppressFinalize(m_drop)
            End If
            If m_host Is Nothing OrElse m_host.Control IsNot c Then
                m_drop.Items.Clear()
                m_host = New ToolStripControlHost(c)
                m_host.Margin = Padding.Empty
                m_host.Padding = Padding.Empty
                m_host.AutoSize = False
                GC.SuppressFinalize(m_host)
                m_drop.Items.Add(m_host)
            End If
            Dim ri As RepositoryItemPopupBase = TryCast(MyBase.Properties, RepositoryItemPopupBase)
            Dim sz As Size = c.Size
            If ri IsNot Nothing AndAlso Not ri.PopupFormSize.IsEmpty Then
                sz = New Size(If(ri.PopupFormSize.Width > 0, ri.PopupFormSize.Width, sz.Width), If(ri.PopupFormSize.Height > 0, ri.PopupFormSize.Height, sz.Height))
            End If
            If ri IsNot Nothing Then
                sz = New Size(Math.Max(sz.Width, ri.PopupFormMinSize.Width), Math.Max(sz.Height, ri.PopupFormMinSize.Height))
            End If
            sz = New Size(Math.Max(sz.Width, Width), sz.Height)
            c.Size = sz
            m_host.Size = sz
            m_drop.Show(Me, New Point(0, Height))
            OnPopupShown()
            RaiseEvent Popup(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The drop-down is on screen (a list can now mark the current row).</summary>
        Protected Overridable Sub OnPopupShown()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso m_drop IsNot Nothing Then
                m_drop.Dispose()
                m_drop = Nothing
                m_host = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

        Public Sub ClosePopup()
            If m_drop IsNot Nothing AndAlso m_drop.Visible Then m_drop.Close()
        End Sub

        Public Overrides Sub PerformButtonClick(ByVal eb As EditorButton)
            MyBase.PerformButtonClick(eb)
            If eb.Kind = ButtonPredefines.Combo OrElse eb.Kind = ButtonPredefines.DropDown Then
                If IsPopupOpen Then ClosePopup() Else ShowPopup()
            End If
        End Sub

        ''' <summary>A click on a box that cannot be typed in opens the drop-down.</summary>
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Dim ri As RepositoryItemButtonEdit = TryCast(MyBase.Properties, RepositoryItemButtonEdit)
            If ri IsNot Nothing AndAlso ri.TextEditStyle <> TextEditStyles.Standard AndAlso Not IsPopupOpen Then ShowPopup()
        End Sub

        Protected Overrides Sub OnEditorKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.F4 OrElse (e.Alt AndAlso e.KeyCode = Keys.Down) Then
                ShowPopup()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape AndAlso IsPopupOpen Then
                ClosePopup()
                e.Handled = True
            End If
        End Sub

        ''' <summary>Puts the keyboard back in the text box (the drop-down only shows rows while typing goes on).</summary>
        Protected Sub KeepTextFocus()
            If m_text IsNot Nothing AndAlso m_text.Visible Then
                m_text.Focus()
                m_text.SelectionStart = m_text.TextLength
            End If
        End Sub
    End Class

    ''' <summary>A text editor with a drop-down list of Properties.Items.</summary>
    Public Class ComboBoxEdit
        Inherits PopupBaseEdit

        Private WithEvents m_list As ListBox
        Private m_selIndex As Integer = -1

        Public Event SelectedIndexChanged As EventHandler
        Public Event SelectedValueChanged As EventHandler

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemComboBox()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemComboBox)
            End Get
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return m_selIndex
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= Properties.Items.Count Then
                    EditValue = Nothing
                Else
                    EditValue = Properties.Items(value)
                End If
            End Set
        End Property

        Public Property SelectedItem As Object
            Get
                If m_selIndex < 0 Then Return Nothing
                Return Properties.Items(m_selIndex)
            End Get
            Set(ByVal value As Object)
                EditValue = value
            End Set
        End Property

        Protected Overrides Function GetPopupControl() As Control
            If m_list Is Nothing Then
                m_list = New ListBox()
                m_list.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                m_list.IntegralHeight = False
            End If
            m_list.Items.Clear()
            For Each o As Object In Properties.Items
                m_list.Items.Add(If(o, ""))
            Next
            m_list.SelectedIndex = m_selIndex
            m_list.Font = Font
            m_list.Size = New Size(Width, Math.Max(1, Math.Min(Properties.Items.Count, Properties.DropDownRows)) * m_list.ItemHeight + 4)
            Return m_list
        End Function

        Private Sub m_list_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_list.MouseClick
            If m_list.SelectedIndex >= 0 Then
                SelectedIndex = m_list.SelectedIndex
                ClosePopup()
            End If
        End Sub

        Private Sub m_list_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_list.KeyDown
            If e.KeyCode = Keys.Enter AndAlso m_list.SelectedIndex >= 0 Then
                SelectedIndex = m_list.SelectedIndex
                ClosePopup()
                e.Handled = True
            End If
        End Sub

        Protected Overrides Sub OnEditValueChanged(ByVal e As EventArgs)
            Dim idx As Integer = Properties.Items.IndexOf(EditValue)
            If idx < 0 AndAlso EditValue IsNot Nothing Then
                For i As Integer = 0 To Properties.Items.Count - 1
                    If ListSource.SameValue(Properties.Items(i), EditValue) Then idx = i : Exit For
                Next
            End If
            Dim changed As Boolean = idx <> m_selIndex
            m_selIndex = idx
            MyBase.OnEditValueChanged(e)
            If changed Then
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
                RaiseEvent SelectedValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnEditorKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnEditorKeyDown(e)
            If e.Handled OrElse Properties.Items.Count = 0 Then Return
            If e.KeyCode = Keys.Down Then
                SelectedIndex = Math.Min(Properties.Items.Count - 1, m_selIndex + 1)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Up Then
                SelectedIndex = Math.Max(0, m_selIndex - 1)
                e.Handled = True
            End If
        End Sub
    End Class

    ''' <summary>A date editor with a drop-down calendar; EditValue is a DateTime or Nothing.</summary>
    Public Class DateEdit
        Inherits PopupBaseEdit

        Private WithEvents m_cal As MonthCalendar

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemDateEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemDateEdit)
            End Get
        End Property

        Public Property DateTime As DateTime
            Get
                If TypeOf EditValue Is DateTime Then Return CDate(EditValue)
                Return DateTime.MinValue
            End Get
            Set(ByVal value As DateTime)
                EditValue = value
            End Set
        End Property

        ''' <summary>Typed text read with the mask, edit or display format first, then as any date.</summary>
        Protected Overrides Function ParseText(ByVal text As String) As Object
            If String.IsNullOrWhiteSpace(text) Then Return Nothing
            Dim d As DateTime
            For Each fmt As String In New String() {Properties.Mask.EditMask, Properties.EditFormat.FormatString, Properties.DisplayFormat.FormatString}
                If fmt IsNot Nothing AndAlso fmt.Length > 1 AndAlso DateTime.TryParseExact(text.Trim(), fmt, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, d) Then Return d
            Next
            If DateTime.TryParse(text, d) Then Return d
            Return EditValue
        End Function

        Protected Overrides Function GetPopupControl() As Control
            If m_cal Is Nothing Then
                m_cal = New MonthCalendar()
                m_cal.MaxSelectionCount = 1
            End If
            If TypeOf EditValue Is DateTime Then m_cal.SetDate(CDate(EditValue))
            m_cal.Size = m_cal.PreferredSize
            Return m_cal
        End Function

        Private Sub m_cal_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles m_cal.DateSelected
            Dim t As TimeSpan = If(TypeOf EditValue Is DateTime, CDate(EditValue).TimeOfDay, TimeSpan.Zero)
            EditValue = e.Start.Date.Add(t)
            ClosePopup()
        End Sub

        Public Overrides Sub PerformButtonClick(ByVal eb As EditorButton)
            MyBase.PerformButtonClick(eb)
            If eb.Kind = ButtonPredefines.Delete OrElse eb.Kind = ButtonPredefines.Clear Then EditValue = Nothing
        End Sub
    End Class

    ''' <summary>A colour editor: the drop-down is the WinForms colour dialog; EditValue is a Color.</summary>
    Public Class ColorEdit
        Inherits PopupBaseEdit

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemColorEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemColorEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemColorEdit)
            End Get
        End Property

        Public Property Color As Color
            Get
                If TypeOf EditValue Is Color Then Return DirectCast(EditValue, Color)
                Return Color.Empty
            End Get
            Set(ByVal value As Color)
                EditValue = value
            End Set
        End Property

        Protected Overrides Function ConvertEditValue(ByVal value As Object) As Object
            If TypeOf value Is Integer Then Return Color.FromArgb(CInt(value))
            If TypeOf value Is String AndAlso CStr(value) <> "" Then
                Dim c As Color = Color.FromName(CStr(value))
                If c.IsKnownColor OrElse c.A <> 0 Then Return c
                Dim n As Integer
                If Integer.TryParse(CStr(value), n) Then Return Color.FromArgb(n)
            End If
            Return value
        End Function

        Protected Overrides Function ParseText(ByVal text As String) As Object
            Return ConvertEditValue(text)
        End Function

        Protected Overrides Sub UpdateDisplay()
            MyBase.UpdateDisplay()
            If m_text IsNot Nothing AndAlso TypeOf EditValue Is Color Then
                Dim c As Color = DirectCast(EditValue, Color)
                If c.A = 255 Then
                    m_text.BackColor = c
                    m_text.ForeColor = If(c.GetBrightness() < 0.5F, Color.White, Color.Black)
                End If
            End If
        End Sub

        Public Overrides Sub ShowPopup()
            If Not Enabled Then Return
            Using dlg As New ColorDialog()
                dlg.Color = If(Color.IsEmpty, Color.White, Color)
                dlg.FullOpen = Properties.ShowCustomColors
                dlg.AllowFullOpen = Properties.ShowMoreColorsButton OrElse Properties.ShowCustomColors
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then Color = dlg.Color
            End Using
        End Sub
    End Class

End Namespace
