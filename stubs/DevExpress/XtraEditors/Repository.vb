' Stands in for DevExpress.XtraEditors.Repository: editor settings shared by stand-alone editors and in-cell editors.
' For in-cell editing a container (grid, property grid) calls CreateColumn() for a DataGridView column, CreateEditor() for a
' hosted editor, GetDisplayText(value) for the shown text, and NotifyEdited(value) / RaiseButtonClick(...) to fire the events.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>Settings of an editor (its "Properties"); also usable as an in-cell editor of a grid.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = ""
        Private m_nulltext As String = ""
        Public Property NullText As String
            Get
                Return m_nulltext
            End Get
            Set(ByVal value As String)
                m_nulltext = value
                OnPropertiesChanged()
            End Set
        End Property
        Public Property AutoHeight As Boolean = True
        Private m_enabled As Boolean = True
        Public Property Enabled As Boolean
            Get
                Return m_enabled
            End Get
            Set(ByVal value As Boolean)
                m_enabled = value
                OnPropertiesChanged()
            End Set
        End Property
        Private m_readonly As Boolean
        Public Property [ReadOnly] As Boolean
            Get
                Return m_readonly
            End Get
            Set(ByVal value As Boolean)
                m_readonly = value
                OnPropertiesChanged()
            End Set
        End Property
        Public Property Tag As Object
        Public Property BorderStyle As BorderStyles = BorderStyles.Default
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public ReadOnly Property DisplayFormat As New FormatInfo()
        Public ReadOnly Property EditFormat As New FormatInfo()

        Public Event EditValueChanged As EventHandler
        Public Event EditValueChanging As ChangingEventHandler
        Public Event PropertiesChanged As EventHandler
        ''' <summary>Raised by ResetText: the editors (and containers) showing these settings clear their value.</summary>
        Public Event TextReset As EventHandler

        Protected m_loading As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_loading = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_loading = False
            OnPropertiesChanged()
        End Sub

        ''' <summary>Tells the editors that use these settings to refresh.</summary>
        Public Sub OnPropertiesChanged()
            If Not m_loading Then RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Clears the value of the editors that use these settings.</summary>
        Public Sub ResetText()
            RaiseEvent TextReset(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The text shown for a value.</summary>
        Public Overridable Function GetDisplayText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return NullText
            Return DisplayFormat.GetDisplayText(value)
        End Function

        ''' <summary>The texts offered by a drop-down cell editor (none for a plain editor).</summary>
        Friend Overridable Function GetEditList() As List(Of String)
            Return New List(Of String)
        End Function

        ''' <summary>The value for text typed or chosen in a cell editor.</summary>
        Friend Overridable Function ParseEditText(ByVal text As String, ByVal oldValue As Object) As Object
            Return text
        End Function

        ''' <summary>A stand-alone editor control that uses these settings.</summary>
        Public Overridable Function CreateEditor() As BaseEdit
            Dim ed As New TextEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        ''' <summary>A DataGridView column that edits values with these settings.</summary>
        Public Overridable Function CreateColumn() As DataGridViewColumn
            Dim col As New DataGridViewTextBoxColumn()
            ApplyCellStyle(col.DefaultCellStyle)
            col.ReadOnly = Me.ReadOnly OrElse Not Enabled
            Return col
        End Function

        Protected Sub ApplyCellStyle(ByVal style As DataGridViewCellStyle)
            Appearance.ApplyTo(style)
            Dim f As String = DisplayFormat.ToCellFormat()
            If f <> "" Then style.Format = f
            style.NullValue = NullText
        End Sub

        ''' <summary>For a container: a cell edit finished with this value. Raises the item's events with a sender editor
        ''' that holds the value (EditValue, Checked …) and returns that editor.</summary>
        Public Overridable Function NotifyEdited(ByVal oldValue As Object, ByVal newValue As Object) As BaseEdit
            Dim ed As BaseEdit = CreateEditor()
            ed.StopFollowingProperties()
            ed.SetValueSilently(oldValue)
            ed.EditValue = newValue
            Return ed
        End Function

        Friend Function RaiseEditValueChanging(ByVal sender As Object, ByVal e As ChangingEventArgs) As Boolean
            RaiseEvent EditValueChanging(sender, e)
            Return Not e.Cancel
        End Function

        Friend Overridable Sub RaiseEditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent EditValueChanged(sender, e)
        End Sub
    End Class

    Public Class RepositoryItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of RepositoryItem)

        Public Sub AddRange(ByVal items As RepositoryItem())
            For Each ri As RepositoryItem In items
                Add(ri)
            Next
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As RepositoryItem
            Get
                For Each ri As RepositoryItem In Me
                    If String.Equals(ri.Name, name, StringComparison.OrdinalIgnoreCase) Then Return ri
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As RepositoryItem)
            If item Is Nothing OrElse Contains(item) Then Return
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Public ReadOnly Property Mask As New MaskProperties()
        Public Property EditValueChangedFiringMode As EditValueChangedFiringMode = EditValueChangedFiringMode.Default

        Public Property EditMask As String
            Get
                Return Mask.EditMask
            End Get
            Set(ByVal value As String)
                Mask.EditMask = value
            End Set
        End Property

        Public Overrides Function GetDisplayText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return NullText
            If Mask.UseMaskAsDisplayFormat Then
                Dim s As String = Mask.FormatValue(value)
                If s IsNot Nothing Then Return s
            End If
            Return MyBase.GetDisplayText(value)
        End Function

        Public Overrides Function CreateColumn() As DataGridViewColumn
            Dim col As DataGridViewColumn = MyBase.CreateColumn()
            If Mask.UseMaskAsDisplayFormat AndAlso Mask.EditMask <> "" AndAlso col.DefaultCellStyle.Format = "" AndAlso
               (Mask.MaskType = MaskType.DateTime OrElse Mask.MaskType = MaskType.Numeric) Then col.DefaultCellStyle.Format = Mask.EditMask
            Return col
        End Function
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit

        Public Property WordWrap As Boolean = True

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New MemoEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        Public Overrides Function CreateColumn() As DataGridViewColumn
            Dim col As DataGridViewColumn = MyBase.CreateColumn()
            col.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Return col
        End Function
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Public ReadOnly Property Buttons As New EditorButtonCollection()
        Private m_texteditstyle As TextEditStyles = TextEditStyles.Standard
        Public Property TextEditStyle As TextEditStyles
            Get
                Return m_texteditstyle
            End Get
            Set(ByVal value As TextEditStyles)
                m_texteditstyle = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Event ButtonClick As ButtonPressedEventHandler
        Public Event ButtonPressed As ButtonPressedEventHandler

        Public Sub New()
            Dim b As EditorButton = CreateDefaultButton()
            If b IsNot Nothing Then
                Buttons.Add(b)
                Buttons.DefaultButton = b
            End If
        End Sub

        Protected Overridable Function CreateDefaultButton() As EditorButton
            Return New EditorButton(ButtonPredefines.Ellipsis)
        End Function

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New ButtonEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        ''' <summary>Fires ButtonPressed, the button's Click and ButtonClick for a press of one of the buttons.</summary>
        Public Sub RaiseButtonClick(ByVal sender As Object, ByVal button As EditorButton)
            If button Is Nothing Then Return
            Dim e As New ButtonPressedEventArgs(button)
            RaiseEvent ButtonPressed(sender, e)
            button.PerformClick()
            RaiseEvent ButtonClick(sender, e)
        End Sub

        Public Overrides Function CreateColumn() As DataGridViewColumn
            If TextEditStyle = TextEditStyles.HideTextEditor AndAlso Buttons.Count > 0 Then
                Dim col As New DataGridViewButtonColumn()
                col.Text = Buttons(0).GetFaceText()
                col.UseColumnTextForButtonValue = True
                ApplyCellStyle(col.DefaultCellStyle)
                Return col
            End If
            Return MyBase.CreateColumn()
        End Function
    End Class

    Public Class SearchButton
        Inherits EditorButton
        Public Sub New()
            MyBase.New(ButtonPredefines.Search)
        End Sub
    End Class

    Public Class ClearButton
        Inherits EditorButton
        Public Sub New()
            MyBase.New(ButtonPredefines.Clear)
        End Sub
    End Class

    Public Class RepositoryItemSearchControl
        Inherits RepositoryItemButtonEdit

        Protected Overrides Function CreateDefaultButton() As EditorButton
            Return Nothing
        End Function
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemButtonEdit

        Public Property MinValue As Decimal
        Public Property MaxValue As Decimal
        Public Property Increment As Decimal = 1D
        Public Property IsFloatValue As Boolean = True
        Public Property ButtonsStyle As BorderStyles = BorderStyles.Default
        Public Property SpinStyle As SpinStyles = SpinStyles.Vertical

        Public Event ValueChanged As EventHandler

        Protected Overrides Function CreateDefaultButton() As EditorButton
            Return New EditorButton(ButtonPredefines.SpinUp)
        End Function

        ''' <summary>The value held inside MinValue..MaxValue (no limit when both are 0), whole when IsFloatValue is off.</summary>
        Public Function CheckValue(ByVal value As Decimal) As Decimal
            If Not IsFloatValue Then value = Decimal.Round(value)
            If MinValue <> 0D OrElse MaxValue <> 0D Then
                If value < MinValue Then value = MinValue
                If value > MaxValue Then value = MaxValue
            End If
            Return value
        End Function

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New SpinEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        Friend Overrides Sub RaiseEditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            MyBase.RaiseEditValueChanged(sender, e)
            RaiseEvent ValueChanged(sender, e)
        End Sub
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit

        Protected Overrides Function CreateDefaultButton() As EditorButton
            Return New EditorButton(ButtonPredefines.SpinUp)
        End Function

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New TimeEdit()
            ed.SetProperties(Me)
            Return ed
        End Function
    End Class

    Public Class RepositoryItemPopupBase
        Inherits RepositoryItemButtonEdit

        Public Property PopupFormSize As Size = Size.Empty
        Public Property PopupFormMinSize As Size = Size.Empty

        Protected Overrides Function CreateDefaultButton() As EditorButton
            Return New EditorButton(ButtonPredefines.Combo)
        End Function
    End Class

    Public Class RepositoryItemPopupBaseAutoSearchEdit
        Inherits RepositoryItemPopupBase

        Public Property ImmediatePopup As Boolean
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemPopupBaseAutoSearchEdit

        Public ReadOnly Property Items As New ComboBoxItemCollection()
        Public Property DropDownRows As Integer = 7

        Public ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return Me
            End Get
        End Property

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New ComboBoxEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        Public Overrides Function CreateColumn() As DataGridViewColumn
            Dim col As New RepositoryItemGridColumn(Me)
            ApplyCellStyle(col.DefaultCellStyle)
            col.ReadOnly = Me.ReadOnly OrElse Not Enabled
            Return col
        End Function

        Friend Overrides Function GetEditList() As List(Of String)
            Dim l As New List(Of String)
            For Each o As Object In Items
                l.Add(If(o Is Nothing, "", o.ToString()))
            Next
            Return l
        End Function

        ''' <summary>Chosen text gives the item it shows; typed text is kept as it is.</summary>
        Friend Overrides Function ParseEditText(ByVal text As String, ByVal oldValue As Object) As Object
            For Each o As Object In Items
                If o IsNot Nothing AndAlso o.ToString() = text Then Return o
            Next
            If TextEditStyle <> TextEditStyles.Standard Then Return oldValue
            Return text
        End Function
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Private m_caption As String = ""
        Public Property Caption As String
            Get
                Return m_caption
            End Get
            Set(ByVal value As String)
                m_caption = value
                OnPropertiesChanged()
            End Set
        End Property
        Public Property GlyphAlignment As HorzAlignment = HorzAlignment.Default
        Public Property CheckStyle As CheckStyles = CheckStyles.Standard
        Public Property ValueChecked As Object = True
        Public Property ValueUnchecked As Object = False

        Public Event CheckedChanged As EventHandler

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New CheckEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        Public Overrides Function CreateColumn() As DataGridViewColumn
            Dim col As New DataGridViewCheckBoxColumn()
            col.TrueValue = ValueChecked
            col.FalseValue = ValueUnchecked
            ApplyCellStyle(col.DefaultCellStyle)
            col.DefaultCellStyle.NullValue = False
            If GlyphAlignment = HorzAlignment.Default Then col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            col.ReadOnly = Me.ReadOnly OrElse Not Enabled
            Return col
        End Function

        Public Overrides Function GetDisplayText(ByVal value As Object) As String
            Return If(IsChecked(value), "Checked", "Unchecked")
        End Function

        Public Function IsChecked(ByVal value As Object) As Boolean
            If value Is Nothing OrElse IsDBNull(value) Then Return False
            If Object.Equals(value, ValueChecked) Then Return True
            If TypeOf value Is Boolean Then Return CBool(value)
            Dim b As Boolean
            If Boolean.TryParse(value.ToString(), b) Then Return b
            Dim d As Decimal
            If Decimal.TryParse(value.ToString(), d) Then Return d <> 0D
            Return False
        End Function

        Friend Overrides Sub RaiseEditValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent CheckedChanged(sender, e)
            MyBase.RaiseEditValueChanged(sender, e)
        End Sub
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem

        Public Property ShowMenu As Boolean = True
        Public Property SizeMode As PictureSizeMode = PictureSizeMode.Clip
        Public Property ZoomAccelerationFactor As Double = 1.0R
        Public Property ShowCameraMenuItem As CameraMenuItemVisibility = CameraMenuItemVisibility.Auto
        Public Property CustomHeight As Integer
        Public Property PictureAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public ReadOnly Property ContextButtons As New ContextItemCollection()

        Public Event ContextButtonClick As ContextItemClickEventHandler

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New PictureEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        Public Overrides Function CreateColumn() As DataGridViewColumn
            Dim col As New DataGridViewImageColumn()
            col.ImageLayout = If(SizeMode = PictureSizeMode.Stretch, DataGridViewImageCellLayout.Stretch,
                                 If(SizeMode = PictureSizeMode.Clip, DataGridViewImageCellLayout.Normal, DataGridViewImageCellLayout.Zoom))
            col.DefaultCellStyle.NullValue = Nothing
            Return col
        End Function

        Public Overrides Function GetDisplayText(ByVal value As Object) As String
            Return ""
        End Function

        ''' <summary>Fires ContextButtonClick for a click on one of the context buttons.</summary>
        Public Sub RaiseContextButtonClick(ByVal sender As Object, ByVal item As ContextItem)
            RaiseEvent ContextButtonClick(sender, New ContextItemClickEventArgs(item))
        End Sub
    End Class

    Public Class RepositoryItemColorEdit
        Inherits RepositoryItemPopupBase

        Public Property ShowColorDialog As Boolean = True
        Public Property ShowCustomColors As Boolean = True
        Public Property ShowMoreColorsButton As Boolean = True
        Public Property ShowSystemColors As Boolean = True

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New ColorEdit()
            ed.SetProperties(Me)
            Return ed
        End Function

        Public Overrides Function GetDisplayText(ByVal value As Object) As String
            If TypeOf value Is Color Then Return DirectCast(value, Color).Name
            Return MyBase.GetDisplayText(value)
        End Function
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemPopupBase

        Public Property ShowClear As Boolean = True
        Public Property MinValue As DateTime = DateTime.MinValue
        Public Property MaxValue As DateTime = DateTime.MinValue
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit()

        Public Sub New()
            DisplayFormat.FormatType = FormatType.DateTime
            DisplayFormat.FormatString = "d"
            EditFormat.FormatType = FormatType.DateTime
            EditFormat.FormatString = "d"
        End Sub

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New DateEdit()
            ed.SetProperties(Me)
            Return ed
        End Function
    End Class

    Public Class RepositoryItemMemoExEdit
        Inherits RepositoryItemPopupBase
    End Class

End Namespace
