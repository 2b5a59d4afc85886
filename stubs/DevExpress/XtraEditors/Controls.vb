' Stands in for DevExpress.XtraEditors.Controls and .Mask: editor buttons, look-up columns, combo items, editor enums and event data.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.XtraEditors.Controls

    ' In the original's order (designer code casts resource numbers to it).
    Public Enum ButtonPredefines
        Glyph = 0
        Down = 1
        Up = 2
        Left = 3
        Right = 4
        Ellipsis = 5
        Delete = 6
        OK = 7
        Plus = 8
        Minus = 9
        Redo = 10
        Undo = 11
        Combo = 12
        SpinUp = 13
        SpinDown = 14
        SpinLeft = 15
        SpinRight = 16
        Close = 17
        DropDown = 18
        Clear = 19
        Search = 20
    End Enum

    Public Enum TextEditStyles
        Standard = 0
        DisableTextEditor = 1
        HideTextEditor = 2
    End Enum

    Public Enum BorderStyles
        NoBorder = 0
        Simple = 1
        Flat = 2
        HotFlat = 3
        UltraFlat = 4
        Style3D = 5
        Office2003 = 6
        [Default] = 7
    End Enum

    Public Enum PictureSizeMode
        Clip = 0
        Stretch = 1
        Zoom = 2
        StretchHorizontal = 3
        StretchVertical = 4
        Squeeze = 5
    End Enum

    Public Enum FilterButtonShowMode
        [Default] = 0
        SmartTag = 1
        Button = 2
    End Enum

    Public Enum CameraMenuItemVisibility
        Auto = 0
        Always = 1
        Never = 2
    End Enum

    Public Enum SpinStyles
        Vertical = 0
        Horizontal = 1
    End Enum

    Public Enum CheckStyles
        Standard = 0
        Radio = 1
        UserDefined = 2
    End Enum

    Public Enum EditValueChangedFiringMode
        [Default] = 0
        Buffered = 1
    End Enum

    Public Enum AutoSlide
        None = 0
        Forward = 1
        Backward = 2
    End Enum

    ''' <summary>Image settings of an editor button.</summary>
    Public Class EditorButtonImageOptions
        Public Property Image As Image
        Public Property ImageIndex As Integer = -1
    End Class

    ''' <summary>A button beside an editor's text box (combo arrow, ellipsis, delete …).</summary>
    Public Class EditorButton
        Public Property Kind As ButtonPredefines = ButtonPredefines.Ellipsis
        Public Property Caption As String = ""
        Public Property Width As Integer = -1
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property IsLeft As Boolean
        Public Property ToolTip As String = ""
        Public Property Tag As Object
        Public ReadOnly Property ImageOptions As EditorButtonImageOptions

        Public Event Click As EventHandler

        Public Sub New()
            ImageOptions = New EditorButtonImageOptions()
        End Sub

        Public Sub New(ByVal kind As ButtonPredefines)
            Me.New()
            Me.Kind = kind
        End Sub

        Public Sub New(ByVal kind As ButtonPredefines, ByVal caption As String)
            Me.New(kind)
            Me.Caption = caption
        End Sub

        Public Sub New(ByVal kind As ButtonPredefines, ByVal caption As String, ByVal width As Integer, ByVal enabled As Boolean,
                       ByVal visible As Boolean, ByVal isLeft As Boolean, ByVal imageOptions As EditorButtonImageOptions)
            Me.New(kind, caption)
            Me.Width = width
            Me.Enabled = enabled
            Me.Visible = visible
            Me.IsLeft = isLeft
            If imageOptions IsNot Nothing Then Me.ImageOptions = imageOptions
        End Sub

        ''' <summary>Index of this button in the collection that holds it (-1 when loose).</summary>
        Public ReadOnly Property Index As Integer
            Get
                If Collection Is Nothing Then Return -1
                Return Collection.IndexOf(Me)
            End Get
        End Property

        Friend Property Collection As EditorButtonCollection

        ''' <summary>The text shown on the button face for its kind.</summary>
        Public Function GetFaceText() As String
            If Not String.IsNullOrEmpty(Caption) Then Return Caption
            Select Case Kind
                Case ButtonPredefines.Combo, ButtonPredefines.DropDown, ButtonPredefines.Down, ButtonPredefines.SpinDown : Return "▼"
                Case ButtonPredefines.Up, ButtonPredefines.SpinUp : Return "▲"
                Case ButtonPredefines.Left, ButtonPredefines.SpinLeft : Return "◄"
                Case ButtonPredefines.Right, ButtonPredefines.SpinRight : Return "►"
                Case ButtonPredefines.Ellipsis : Return "..."
                Case ButtonPredefines.Delete, ButtonPredefines.Close, ButtonPredefines.Clear : Return "X"
                Case ButtonPredefines.OK : Return "OK"
                Case ButtonPredefines.Plus : Return "+"
                Case ButtonPredefines.Minus : Return "-"
                Case ButtonPredefines.Redo : Return "↷"
                Case ButtonPredefines.Undo : Return "↶"
                Case ButtonPredefines.Search : Return "?"
                Case Else : Return ""
            End Select
        End Function

        Friend Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>The buttons of an editor. A new editor holds one default button until the designer adds its own.</summary>
    Public Class EditorButtonCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)

        Friend DefaultButton As EditorButton
        Public Event CollectionChanged As EventHandler

        Public Sub AddRange(ByVal buttons As EditorButton())
            If DefaultButton IsNot Nothing AndAlso Count = 1 AndAlso Item(0) Is DefaultButton Then RemoveAt(0)
            DefaultButton = Nothing
            For Each b As EditorButton In buttons
                Add(b)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As EditorButton)
            MyBase.InsertItem(index, item)
            item.Collection = Me
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Item(index).Collection = Nothing
            MyBase.RemoveItem(index)
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each b As EditorButton In Me
                b.Collection = Nothing
            Next
            MyBase.ClearItems()
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Button As EditorButton

        Public Sub New(ByVal button As EditorButton)
            Me.Button = button
        End Sub
    End Class

    Public Delegate Sub ButtonPressedEventHandler(ByVal sender As Object, ByVal e As ButtonPressedEventArgs)

    ''' <summary>A column shown in a LookUpEdit drop-down.</summary>
    Public Class LookUpColumnInfo
        Public Property FieldName As String = ""
        Public Property Caption As String = ""
        Public Property Width As Integer = 20
        Public Property Visible As Boolean = True
        Public Property SortOrder As DevExpress.Data.ColumnSortOrder = DevExpress.Data.ColumnSortOrder.None
        Public Property FormatString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal fieldName As String)
            Me.FieldName = fieldName
            Me.Caption = fieldName
        End Sub

        Public Sub New(ByVal fieldName As String, ByVal caption As String)
            Me.New(fieldName)
            Me.Caption = caption
        End Sub

        Public Sub New(ByVal fieldName As String, ByVal width As Integer, ByVal caption As String)
            Me.New(fieldName, caption)
            Me.Width = width
        End Sub
    End Class

    Public Class LookUpColumnInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of LookUpColumnInfo)

        Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As LookUpColumnInfo
            Get
                For Each c As LookUpColumnInfo In Me
                    If String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Public Sub AddRange(ByVal columns As LookUpColumnInfo())
            For Each c As LookUpColumnInfo In columns
                Add(c)
            Next
        End Sub
    End Class

    ''' <summary>The items of a combo box editor.</summary>
    Public Class ComboBoxItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of Object)

        Public Event CollectionChanged As EventHandler

        Public Sub AddRange(ByVal items As Object())
            For Each o As Object In items
                Add(o)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Object)
            MyBase.InsertItem(index, item)
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent CollectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class CheckedListBoxItem
        Public Property Value As Object
        Public Property Description As String
        Public Property CheckState As CheckState

        Public Sub New()
        End Sub

        Public Sub New(ByVal value As Object, ByVal description As String)
            Me.Value = value
            Me.Description = description
        End Sub

        Public Overrides Function ToString() As String
            If Not String.IsNullOrEmpty(Description) Then Return Description
            Return If(Value Is Nothing, "", Value.ToString())
        End Function
    End Class

    ''' <summary>Raised before an editor's value changes; Cancel keeps the old value.</summary>
    Public Class ChangingEventArgs
        Inherits CancelEventArgs

        Public ReadOnly Property OldValue As Object
        Public Property NewValue As Object

        Public Sub New(ByVal oldValue As Object, ByVal newValue As Object)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub
    End Class

    Public Delegate Sub ChangingEventHandler(ByVal sender As Object, ByVal e As ChangingEventArgs)

    ''' <summary>Raised when a look-up editor gets text that matches no row; Handled accepts it.</summary>
    Public Class ProcessNewValueEventArgs
        Inherits EventArgs

        Public Property DisplayValue As Object
        Public Property Handled As Boolean

        Public Sub New(ByVal displayValue As Object)
            Me.DisplayValue = displayValue
        End Sub
    End Class

    Public Delegate Sub ProcessNewValueEventHandler(ByVal sender As Object, ByVal e As ProcessNewValueEventArgs)

    ''' <summary>Raised when a container (grid) validates the value of its active editor.</summary>
    Public Class BaseContainerValidateEditorEventArgs
        Inherits EventArgs

        Public Property Value As Object
        Public Property Valid As Boolean = True
        Public Property ErrorText As String = ""

        Public Sub New(ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

    Public Delegate Sub BaseContainerValidateEditorEventHandler(ByVal sender As Object, ByVal e As BaseContainerValidateEditorEventArgs)

    ''' <summary>Calendar colours of a date editor.</summary>
    Public Class CalendarAppearance
        Public ReadOnly Property DayCellSpecial As New DevExpress.Utils.AppearanceObject()
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Mask

    Public Enum MaskType
        None = 0
        DateTime = 1
        DateTimeAdvancingCaret = 2
        Numeric = 3
        RegEx = 4
        Regular = 5
        Simple = 6
        Custom = 7
    End Enum

    ''' <summary>An editor's input mask; with UseMaskAsDisplayFormat the mask also formats the shown value.</summary>
    Public Class MaskProperties
        Public Property MaskType As MaskType = MaskType.None
        Public Property EditMask As String = ""
        Public Property UseMaskAsDisplayFormat As Boolean

        ''' <summary>The text of a value under this mask, or Nothing when the mask does not format it.</summary>
        Public Function FormatValue(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) OrElse String.IsNullOrEmpty(EditMask) Then Return Nothing
            If (MaskType = MaskType.DateTime OrElse MaskType = MaskType.DateTimeAdvancingCaret OrElse MaskType = MaskType.Numeric) _
                AndAlso TypeOf value Is IFormattable Then
                Try
                    Return DirectCast(value, IFormattable).ToString(EditMask, Nothing)
                Catch ex As FormatException
                End Try
            End If
            Return Nothing
        End Function
    End Class

End Namespace
