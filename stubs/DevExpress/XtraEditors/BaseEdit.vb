' Stands in for the DevExpress stand-alone editors (BaseEdit, TextEdit, ButtonEdit, MemoEdit, SpinEdit, TimeEdit, CheckEdit,
' PictureEdit): WinForms TextBox / CheckBox / PictureBox hosts with EditValue, EditValueChanged and Properties.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Public Enum PopupFilterMode
        [Default] = 0
        StartsWith = 1
        Contains = 2
    End Enum

    ''' <summary>Base of the editors: holds EditValue and the settings object (Properties).</summary>
    Public Class BaseEdit
        Inherits Control

        Private m_props As RepositoryItem
        Private m_value As Object
        Private m_old As Object

        Public Event EditValueChanged As EventHandler
        Public Event EditValueChanging As ChangingEventHandler

        Public Property MenuManager As Object

        Public Sub New()
            SetStyle(ControlStyles.Selectable, True)
            Size = New Size(100, 20)
            SetProperties(CreateRepositoryItem())
        End Sub

        Protected Overridable Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItem()
        End Function

        Public ReadOnly Property Properties As RepositoryItem
            Get
                Return m_props
            End Get
        End Property

        ''' <summary>Makes the editor use a (shared) settings object, e.g. a grid column's repository item.</summary>
        Public Sub SetProperties(ByVal ri As RepositoryItem)
            If ri Is Nothing OrElse ri Is m_props Then Return
            If m_props IsNot Nothing Then
                RemoveHandler m_props.PropertiesChanged, AddressOf OnPropertiesChanged
                RemoveHandler m_props.TextReset, AddressOf OnTextReset
            End If
            m_props = ri
            AddHandler m_props.PropertiesChanged, AddressOf OnPropertiesChanged
            AddHandler m_props.TextReset, AddressOf OnTextReset
            ApplyProperties()
        End Sub

        Private Sub OnPropertiesChanged(ByVal sender As Object, ByVal e As EventArgs)
            ApplyProperties()
        End Sub

        ''' <summary>Stops following changes of the settings (an editor made only to carry one cell edit's events).</summary>
        Friend Sub StopFollowingProperties()
            RemoveHandler m_props.PropertiesChanged, AddressOf OnPropertiesChanged
            RemoveHandler m_props.TextReset, AddressOf OnTextReset
        End Sub

        Private Sub OnTextReset(ByVal sender As Object, ByVal e As EventArgs)
            EditValue = Nothing
        End Sub

        ''' <summary>Brings the hosted controls in line with Properties.</summary>
        Protected Overridable Sub ApplyProperties()
            UpdateDisplay()
        End Sub

        Public Property EditValue As Object
            Get
                Return m_value
            End Get
            Set(ByVal value As Object)
                SetEditValue(value)
            End Set
        End Property

        Public ReadOnly Property OldEditValue As Object
            Get
                Return m_old
            End Get
        End Property

        ''' <summary>Changes the value with the Changing/Changed events; False when a handler cancelled.</summary>
        Protected Function SetEditValue(ByVal value As Object) As Boolean
            value = ConvertEditValue(value)
            If Object.Equals(value, m_value) Then
                UpdateDisplay()
                Return True
            End If
            Dim ce As New ChangingEventArgs(m_value, value)
            RaiseEvent EditValueChanging(Me, ce)
            If ce.Cancel OrElse Not m_props.RaiseEditValueChanging(Me, ce) Then
                UpdateDisplay()
                Return False
            End If
            m_old = m_value
            m_value = ce.NewValue
            UpdateDisplay()
            OnEditValueChanged(EventArgs.Empty)
            Return True
        End Function

        Protected Overridable Function ConvertEditValue(ByVal value As Object) As Object
            Return value
        End Function

        Protected Overridable Sub OnEditValueChanged(ByVal e As EventArgs)
            RaiseEvent EditValueChanged(Me, e)
            m_props.RaiseEditValueChanged(Me, e)
        End Sub

        ''' <summary>Sets the value without events (a container loading a cell).</summary>
        Public Sub SetValueSilently(ByVal value As Object)
            m_old = m_value
            m_value = ConvertEditValue(value)
            UpdateDisplay()
        End Sub

        ''' <summary>Shows EditValue in the hosted control.</summary>
        Protected Overridable Sub UpdateDisplay()
            Invalidate()
        End Sub

        Public Overrides Property Text As String
            Get
                Return If(m_props.GetDisplayText(m_value), "")
            End Get
            Set(ByVal value As String)
                EditValue = value
            End Set
        End Property

        Public Overridable Function DoValidate() As Boolean
            Return True
        End Function

        ''' <summary>The hosted control that takes the keyboard (Nothing: the editor itself).</summary>
        Protected Overridable Function InnerFocusControl() As Control
            Return Nothing
        End Function

        ''' <summary>Focus goes to the hosted text box / check box.</summary>
        Public Shadows Function Focus() As Boolean
            Dim c As Control = InnerFocusControl()
            If c IsNot Nothing AndAlso c.CanFocus Then Return c.Focus()
            Return MyBase.Focus()
        End Function

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ApplyProperties()
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ApplyProperties()
        End Sub
    End Class

    ''' <summary>A one-line text editor over a TextBox; EditValue is the typed text.</summary>
    Public Class TextEdit
        Inherits BaseEdit

        Protected WithEvents m_text As TextBox
        Private m_updating As Boolean
        Private m_typing As Boolean

        Public Sub New()
            MyBase.New()
            ' Tab and Shift+Tab stop in the text box only (the editor itself would hand the focus straight back).
            SetStyle(ControlStyles.Selectable, False)
        End Sub

        Protected Overrides Function InnerFocusControl() As Control
            Return m_text
        End Function

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemTextEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemTextEdit)
            End Get
        End Property

        Protected ReadOnly Property TextBox As TextBox
            Get
                If m_text Is Nothing Then
                    m_text = New TextBox()
                    m_text.Dock = DockStyle.Fill
                    m_text.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                    Controls.Add(m_text)
                End If
                Return m_text
            End Get
        End Property

        Protected Overrides Sub ApplyProperties()
            Dim tb As TextBox = TextBox
            Dim ri As RepositoryItemTextEdit = TryCast(MyBase.Properties, RepositoryItemTextEdit)
            If ri IsNot Nothing Then
                tb.ReadOnly = ri.ReadOnly OrElse Not ri.Enabled
                tb.BorderStyle = If(ri.BorderStyle = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End If
            MyBase.Properties.Appearance.ApplyTo(tb)
            ' AutoHeight: a one-line editor is as tall as its text box needs for the font.
            If MyBase.Properties.AutoHeight AndAlso Not tb.Multiline AndAlso Dock = DockStyle.None Then Height = tb.PreferredHeight
            MyBase.ApplyProperties()
        End Sub

        Protected Overrides Sub UpdateDisplay()
            If m_text Is Nothing OrElse m_typing Then Return
            m_updating = True
            Try
                If m_text.Focused AndAlso EditValue IsNot Nothing AndAlso Not IsDBNull(EditValue) Then
                    m_text.Text = EditText(EditValue)
                Else
                    m_text.Text = MyBase.Properties.GetDisplayText(EditValue)
                End If
            Finally
                m_updating = False
            End Try
        End Sub

        ''' <summary>Puts text in the box without treating it as typed.</summary>
        Protected Sub SetTextSilently(ByVal t As String)
            If m_text Is Nothing Then Return
            m_updating = True
            Try
                m_text.Text = t
            Finally
                m_updating = False
            End Try
        End Sub

        ''' <summary>The text that is edited for a value (the EditFormat, not the DisplayFormat).</summary>
        Protected Overridable Function EditText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Dim ef As FormatInfo = MyBase.Properties.EditFormat
            If ef.FormatType <> FormatType.None AndAlso ef.FormatString <> "" Then Return ef.GetDisplayText(value)
            Return value.ToString()
        End Function

        ''' <summary>The value for typed text; Nothing-able. Overridden by number/date editors.</summary>
        Protected Overridable Function ParseText(ByVal text As String) As Object
            Return text
        End Function

        Private Sub m_text_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_text.TextChanged
            If m_updating Then Return
            OnTextTyped(m_text.Text)
        End Sub

        ''' <summary>The user changed the text.</summary>
        Protected Overridable Sub OnTextTyped(ByVal text As String)
            m_typing = True
            Try
                SetEditValue(ParseText(text))
            Finally
                m_typing = False
            End Try
            MyBase.OnTextChanged(EventArgs.Empty)
        End Sub

        Private Sub m_text_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles m_text.Enter
            UpdateDisplay()
        End Sub

        Private Sub m_text_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles m_text.Leave
            DoValidate()
            UpdateDisplay()
        End Sub

        Public Overrides Function DoValidate() As Boolean
            If m_text Is Nothing Then Return True
            Dim v As Object = ParseText(m_text.Text)
            Return SetEditValue(v)
        End Function

        Private Sub m_text_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles m_text.KeyPress
            OnKeyPress(e)
        End Sub

        Private Sub m_text_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_text.KeyDown
            OnKeyDown(e)
            If Not e.Handled Then OnEditorKeyDown(e)
        End Sub

        Private Sub m_text_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_text.KeyUp
            OnKeyUp(e)
        End Sub

        Private Sub m_text_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles m_text.GotFocus
            OnGotFocus(e)
        End Sub

        Private Sub m_text_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles m_text.LostFocus
            UpdateDisplay()
            OnLostFocus(e)
        End Sub

        Private Sub m_text_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_text.Click
            OnClick(e)
        End Sub

        Protected Overridable Sub OnEditorKeyDown(ByVal e As KeyEventArgs)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If m_text IsNot Nothing AndAlso Not m_text.Focused AndAlso m_text.Visible Then m_text.Focus()
        End Sub

        Public Sub SelectAll()
            TextBox.SelectAll()
        End Sub
    End Class

    ''' <summary>A multi-line text editor.</summary>
    Public Class MemoEdit
        Inherits TextEdit

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemMemoEdit()
        End Function

        Protected Overrides Sub ApplyProperties()
            TextBox.Multiline = True
            TextBox.ScrollBars = ScrollBars.Vertical
            TextBox.AcceptsReturn = True
            MyBase.ApplyProperties()
        End Sub
    End Class

    ''' <summary>A text editor with buttons beside it (Properties.Buttons); a press fires Properties.ButtonClick.</summary>
    Public Class ButtonEdit
        Inherits TextEdit

        Private m_panel As FlowLayoutPanel

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemButtonEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemButtonEdit)
            End Get
        End Property

        Protected Overrides Sub ApplyProperties()
            Dim ri As RepositoryItemButtonEdit = TryCast(MyBase.Properties, RepositoryItemButtonEdit)
            If m_panel Is Nothing Then
                m_panel = New FlowLayoutPanel()
                m_panel.Dock = DockStyle.Right
                m_panel.AutoSize = True
                m_panel.AutoSizeMode = AutoSizeMode.GrowAndShrink
                m_panel.WrapContents = False
                m_panel.Margin = Padding.Empty
                m_panel.Padding = Padding.Empty
                Controls.Add(m_panel)
                TextBox.BringToFront()
            End If
            If ri IsNot Nothing Then
                RemoveHandler ri.Buttons.CollectionChanged, AddressOf OnButtonsChanged
                AddHandler ri.Buttons.CollectionChanged, AddressOf OnButtonsChanged
                BuildButtons(ri)
                TextBox.Visible = ri.TextEditStyle <> TextEditStyles.HideTextEditor
                If ri.TextEditStyle = TextEditStyles.DisableTextEditor Then TextBox.ReadOnly = True
            End If
            MyBase.ApplyProperties()
            If ri IsNot Nothing AndAlso ri.TextEditStyle = TextEditStyles.DisableTextEditor Then TextBox.ReadOnly = True
        End Sub

        Private Sub OnButtonsChanged(ByVal sender As Object, ByVal e As EventArgs)
            BuildButtons(TryCast(MyBase.Properties, RepositoryItemButtonEdit))
        End Sub

        Protected Overridable Sub BuildButtons(ByVal ri As RepositoryItemButtonEdit)
            If m_panel Is Nothing OrElse ri Is Nothing Then Return
            m_panel.Controls.Clear()
            For Each eb As EditorButton In GetShownButtons(ri)
                If Not eb.Visible Then Continue For
                Dim b As New EditorButtonControl(eb)
                b.Width = If(eb.Width > 0, eb.Width, 20)
                b.Height = Math.Max(18, Height - 2)
                AddHandler b.Click, AddressOf OnButtonControlClick
                m_panel.Controls.Add(b)
            Next
        End Sub

        ''' <summary>The buttons drawn beside the text.</summary>
        Protected Overridable Function GetShownButtons(ByVal ri As RepositoryItemButtonEdit) As IEnumerable(Of EditorButton)
            Return ri.Buttons
        End Function

        Private Sub OnButtonControlClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim eb As EditorButton = DirectCast(sender, EditorButtonControl).EditorButton
            If eb Is Nothing Then Return
            PerformButtonClick(eb)
        End Sub

        ''' <summary>Presses an editor button: its events first, then the editor's own action (drop-down, spin …).</summary>
        Public Overridable Sub PerformButtonClick(ByVal eb As EditorButton)
            Dim ri As RepositoryItemButtonEdit = TryCast(MyBase.Properties, RepositoryItemButtonEdit)
            If ri IsNot Nothing Then ri.RaiseButtonClick(Me, eb)
        End Sub
    End Class

    ''' <summary>The face of an editor button: its image, caption, or a drawn glyph for its kind.</summary>
    Friend Class EditorButtonControl
        Inherits Button

        Public ReadOnly Property EditorButton As EditorButton

        Public Sub New(ByVal eb As EditorButton)
            EditorButton = eb
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderColor = SystemColors.ControlDark
            Margin = Padding.Empty
            TabStop = False
            Enabled = eb.Enabled
            Image = eb.ImageOptions.Image
            If Image Is Nothing AndAlso eb.Caption <> "" Then Text = eb.Caption
            Tag = eb
            If eb.ToolTip <> "" Then
                Dim tt As New ToolTip()
                tt.SetToolTip(Me, eb.ToolTip)
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Image IsNot Nothing OrElse Text <> "" Then Return
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim cx As Single = Width / 2.0F, cy As Single = Height / 2.0F, r As Single = Math.Min(Width, Height) / 5.0F
            Dim col As Color = If(Enabled, SystemColors.ControlText, SystemColors.GrayText)
            Using br As New SolidBrush(col), pen As New Pen(col, 2.0F)
                Select Case EditorButton.Kind
                    Case ButtonPredefines.Combo, ButtonPredefines.DropDown, ButtonPredefines.Down, ButtonPredefines.SpinDown
                        g.FillPolygon(br, New PointF() {New PointF(cx - r, cy - r / 2), New PointF(cx + r, cy - r / 2), New PointF(cx, cy + r / 2)})
                    Case ButtonPredefines.Up, ButtonPredefines.SpinUp
                        g.FillPolygon(br, New PointF() {New PointF(cx - r, cy + r / 2), New PointF(cx + r, cy + r / 2), New PointF(cx, cy - r / 2)})
                    Case ButtonPredefines.Left, ButtonPredefines.SpinLeft, ButtonPredefines.Undo
                        g.FillPolygon(br, New PointF() {New PointF(cx + r / 2, cy - r), New PointF(cx + r / 2, cy + r), New PointF(cx - r / 2, cy)})
                    Case ButtonPredefines.Right, ButtonPredefines.SpinRight, ButtonPredefines.Redo
                        g.FillPolygon(br, New PointF() {New PointF(cx - r / 2, cy - r), New PointF(cx - r / 2, cy + r), New PointF(cx + r / 2, cy)})
                    Case ButtonPredefines.Ellipsis
                        For i As Integer = -1 To 1
                            g.FillEllipse(br, cx + i * r * 1.2F - 1.5F, cy - 1.5F, 3, 3)
                        Next
                    Case ButtonPredefines.Delete, ButtonPredefines.Close, ButtonPredefines.Clear
                        g.DrawLine(pen, cx - r, cy - r, cx + r, cy + r)
                        g.DrawLine(pen, cx - r, cy + r, cx + r, cy - r)
                    Case ButtonPredefines.Plus
                        g.DrawLine(pen, cx - r, cy, cx + r, cy)
                        g.DrawLine(pen, cx, cy - r, cx, cy + r)
                    Case ButtonPredefines.Minus
                        g.DrawLine(pen, cx - r, cy, cx + r, cy)
                    Case ButtonPredefines.OK
                        g.DrawLines(pen, New PointF() {New PointF(cx - r, cy), New PointF(cx - r / 3, cy + r * 0.7F), New PointF(cx + r, cy - r * 0.7F)})
                    Case ButtonPredefines.Search
                        g.DrawEllipse(pen, cx - r, cy - r, r * 1.4F, r * 1.4F)
                        g.DrawLine(pen, cx + r * 0.3F, cy + r * 0.3F, cx + r, cy + r)
                End Select
            End Using
        End Sub
    End Class

    ''' <summary>A number editor with up/down buttons; Value is a Decimal inside Min/MaxValue.</summary>
    Public Class SpinEdit
        Inherits ButtonEdit

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemSpinEdit()
        End Function

        Public Sub New()
            MyBase.New()
            SetValueSilently(0D)
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemSpinEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemSpinEdit)
            End Get
        End Property

        Public Property Value As Decimal
            Get
                Return CDec(ConvertEditValue(EditValue))
            End Get
            Set(ByVal v As Decimal)
                EditValue = v
            End Set
        End Property

        Protected Overrides Function ConvertEditValue(ByVal value As Object) As Object
            Dim d As Decimal = 0D
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                If Not Decimal.TryParse(value.ToString(), d) Then d = 0D
            End If
            Dim ri As RepositoryItemSpinEdit = TryCast(MyBase.Properties, RepositoryItemSpinEdit)
            If ri IsNot Nothing Then d = ri.CheckValue(d)
            Return d
        End Function

        Protected Overrides Function ParseText(ByVal text As String) As Object
            Dim d As Decimal
            If Decimal.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, d) Then Return d
            Return EditValue
        End Function

        Private m_spin As EditorButton()

        Protected Overrides Function GetShownButtons(ByVal ri As RepositoryItemButtonEdit) As IEnumerable(Of EditorButton)
            If m_spin Is Nothing Then m_spin = New EditorButton() {New EditorButton(ButtonPredefines.SpinUp), New EditorButton(ButtonPredefines.SpinDown)}
            Return m_spin
        End Function

        Public Overrides Sub PerformButtonClick(ByVal eb As EditorButton)
            DoValidate()
            Select Case eb.Kind
                Case ButtonPredefines.SpinDown, ButtonPredefines.Down, ButtonPredefines.SpinLeft, ButtonPredefines.Minus
                    Value = Value - Properties.Increment
                Case Else
                    Value = Value + Properties.Increment
            End Select
        End Sub

        Protected Overrides Sub OnEditorKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Up Then
                DoValidate()
                Value = Value + Properties.Increment
                e.Handled = True
            ElseIf e.KeyCode = Keys.Down Then
                DoValidate()
                Value = Value - Properties.Increment
                e.Handled = True
            End If
        End Sub

    End Class

    ''' <summary>A time-of-day editor; EditValue is a DateTime.</summary>
    Public Class TimeEdit
        Inherits ButtonEdit

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemTimeEdit()
        End Function

        Public Property Time As DateTime
            Get
                If TypeOf EditValue Is DateTime Then Return CDate(EditValue)
                Return DateTime.MinValue
            End Get
            Set(ByVal value As DateTime)
                EditValue = value
            End Set
        End Property

        Protected Overrides Function ParseText(ByVal text As String) As Object
            If String.IsNullOrWhiteSpace(text) Then Return Nothing
            Dim d As DateTime
            If DateTime.TryParse(text, d) Then Return d
            Return EditValue
        End Function

        Public Overrides Sub PerformButtonClick(ByVal eb As EditorButton)
            MyBase.PerformButtonClick(eb)
            Dim t As DateTime = If(TypeOf EditValue Is DateTime, CDate(EditValue), DateTime.Today)
            If eb.Kind = ButtonPredefines.SpinDown OrElse eb.Kind = ButtonPredefines.Down Then
                EditValue = t.AddMinutes(-1)
            Else
                EditValue = t.AddMinutes(1)
            End If
        End Sub
    End Class

    ''' <summary>A check box editor; EditValue is ValueChecked / ValueUnchecked.</summary>
    Public Class CheckEdit
        Inherits BaseEdit

        Private WithEvents m_check As CheckBox
        Private m_updating As Boolean

        Public Event CheckedChanged As EventHandler

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.Selectable, False)
        End Sub

        Protected Overrides Function InnerFocusControl() As Control
            Return m_check
        End Function

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemCheckEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemCheckEdit)
            End Get
        End Property

        Public Property Checked As Boolean
            Get
                Return Properties.IsChecked(EditValue)
            End Get
            Set(ByVal value As Boolean)
                EditValue = If(value, Properties.ValueChecked, Properties.ValueUnchecked)
            End Set
        End Property

        Protected Overrides Sub ApplyProperties()
            If m_check Is Nothing Then
                m_check = New CheckBox()
                m_check.Dock = DockStyle.Fill
                Controls.Add(m_check)
            End If
            Dim ri As RepositoryItemCheckEdit = TryCast(MyBase.Properties, RepositoryItemCheckEdit)
            If ri IsNot Nothing Then
                m_check.Text = ri.Caption
                m_check.CheckAlign = If(ri.GlyphAlignment = HorzAlignment.Far, ContentAlignment.MiddleRight,
                                        If(ri.GlyphAlignment = HorzAlignment.Center, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft))
                m_check.AutoCheck = Not ri.ReadOnly AndAlso ri.Enabled
            End If
            MyBase.Properties.Appearance.ApplyTo(m_check)
            MyBase.ApplyProperties()
        End Sub

        Protected Overrides Sub UpdateDisplay()
            If m_check Is Nothing Then Return
            m_updating = True
            m_check.Checked = Checked
            m_updating = False
        End Sub

        Protected Overrides Sub OnEditValueChanged(ByVal e As EventArgs)
            RaiseEvent CheckedChanged(Me, e)
            MyBase.OnEditValueChanged(e)
        End Sub

        Private Sub m_check_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_check.CheckedChanged
            If m_updating Then Return
            Checked = m_check.Checked
        End Sub

        Public Overrides Property Text As String
            Get
                Return If(Properties.Caption, "")
            End Get
            Set(ByVal value As String)
                Properties.Caption = value
                If m_check IsNot Nothing Then m_check.Text = value
            End Set
        End Property
    End Class

    ''' <summary>An image editor over a PictureBox; EditValue is an Image or the image's bytes.</summary>
    Public Class PictureEdit
        Inherits BaseEdit

        Private WithEvents m_pic As PictureBox
        Private m_buttons As FlowLayoutPanel

        Public Event ContextButtonClick As ContextItemClickEventHandler

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemPictureEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemPictureEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemPictureEdit)
            End Get
        End Property

        Public Property Image As Image
            Get
                Return ToImage(EditValue)
            End Get
            Set(ByVal value As Image)
                EditValue = value
            End Set
        End Property

        ''' <summary>The Image for a value that is an Image or image bytes.</summary>
        Public Shared Function ToImage(ByVal value As Object) As Image
            If TypeOf value Is Image Then Return DirectCast(value, Image)
            Dim bytes As Byte() = TryCast(value, Byte())
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
            Try
                Using ms As New MemoryStream(bytes)
                    Return New Bitmap(Image.FromStream(ms))
                End Using
            Catch ex As ArgumentException
                Return Nothing
            End Try
        End Function

        Protected Overrides Sub ApplyProperties()
            If m_pic Is Nothing Then
                m_pic = New PictureBox()
                m_pic.Dock = DockStyle.Fill
                Controls.Add(m_pic)
            End If
            Dim ri As RepositoryItemPictureEdit = TryCast(MyBase.Properties, RepositoryItemPictureEdit)
            If ri IsNot Nothing Then
                Select Case ri.SizeMode
                    Case PictureSizeMode.Stretch : m_pic.SizeMode = PictureBoxSizeMode.StretchImage
                    Case PictureSizeMode.Zoom, PictureSizeMode.Squeeze : m_pic.SizeMode = PictureBoxSizeMode.Zoom
                    Case Else : m_pic.SizeMode = PictureBoxSizeMode.CenterImage
                End Select
                m_pic.BorderStyle = If(ri.BorderStyle = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
                BuildContextButtons(ri)
            End If
            MyBase.Properties.Appearance.ApplyTo(m_pic)
            MyBase.ApplyProperties()
        End Sub

        Private Sub BuildContextButtons(ByVal ri As RepositoryItemPictureEdit)
            If ri.ContextButtons.Count = 0 Then Return
            If m_buttons Is Nothing Then
                m_buttons = New FlowLayoutPanel()
                m_buttons.WrapContents = False
                m_buttons.Margin = Padding.Empty
                m_pic.Controls.Add(m_buttons)
            End If
            m_buttons.Controls.Clear()
            For Each ci As ContextItem In ri.ContextButtons
                If ci.Visibility = ContextItemVisibility.Hidden Then Continue For
                Dim b As New Button()
                b.FlatStyle = FlatStyle.Flat
                b.Size = New Size(If(ci.Width > 0, ci.Width, 24), If(ci.Height > 0, ci.Height, 24))
                b.Margin = Padding.Empty
                b.BackgroundImage = ci.ImageOptions.Image
                b.BackgroundImageLayout = ImageLayout.Zoom
                b.Text = If(b.BackgroundImage Is Nothing, ci.Name, "")
                b.Tag = ci
                If ci.ToolTip <> "" Then
                    Dim tt As New ToolTip()
                    tt.SetToolTip(b, ci.ToolTip)
                End If
                AddHandler b.Click, AddressOf OnContextButton
                m_buttons.Controls.Add(b)
            Next
            PlaceContextButtons()
        End Sub

        ''' <summary>Context buttons sit in the top-right corner (FarTop) or the top-left one.</summary>
        Private Sub PlaceContextButtons()
            If m_buttons Is Nothing Then Return
            Dim far As Boolean = True
            For Each ci As ContextItem In Properties.ContextButtons
                If ci.Alignment = ContextItemAlignment.TopNear OrElse ci.Alignment = ContextItemAlignment.NearTop OrElse ci.Alignment = ContextItemAlignment.Near Then far = False
            Next
            Dim sz As Size = m_buttons.PreferredSize
            m_buttons.Size = sz
            m_buttons.Location = New Point(If(far, Math.Max(0, m_pic.ClientSize.Width - sz.Width), 0), 0)
        End Sub

        Private Sub m_pic_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles m_pic.Resize
            PlaceContextButtons()
        End Sub

        Private Sub OnContextButton(ByVal sender As Object, ByVal e As EventArgs)
            Dim ci As ContextItem = TryCast(DirectCast(sender, Control).Tag, ContextItem)
            If ci Is Nothing Then Return
            RaiseEvent ContextButtonClick(Me, New ContextItemClickEventArgs(ci))
            Properties.RaiseContextButtonClick(Me, ci)
        End Sub

        Protected Overrides Sub UpdateDisplay()
            If m_pic Is Nothing Then Return
            Dim img As Image = ToImage(EditValue)
            m_pic.Image = img
            ' Squeeze shrinks a large image to fit but shows a small one at its own size.
            If Properties.SizeMode = PictureSizeMode.Squeeze AndAlso img IsNot Nothing Then
                Dim fits As Boolean = img.Width <= m_pic.ClientSize.Width AndAlso img.Height <= m_pic.ClientSize.Height
                m_pic.SizeMode = If(fits, PictureBoxSizeMode.CenterImage, PictureBoxSizeMode.Zoom)
            End If
        End Sub

        Private Sub m_pic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_pic.Click
            OnClick(e)
        End Sub

        Private Sub m_pic_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_pic.DoubleClick
            OnDoubleClick(e)
        End Sub
    End Class

End Namespace
