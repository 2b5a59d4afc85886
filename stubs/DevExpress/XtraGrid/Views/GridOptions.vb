' Stands in for DevExpress.XtraGrid.Views.Grid (DevExpress): the GridView's option and appearance objects, its
' enums and event args. Options that WinForms' DataGridView has too are applied to it by the view.
Imports System.Drawing
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum GridMultiSelectMode
        RowSelect
        CellSelect
        CheckBoxRowSelect
    End Enum

    Public Enum NewItemRowPosition
        None
        Top
        Bottom
    End Enum

    Public Enum DrawFocusRectStyle
        None
        CellFocus
        RowFocus
        RowFullFocus
    End Enum

    Public Enum GridEditingMode
        [Default]
        Inplace
        EditForm
        EditFormInplace
    End Enum

    ''' <summary>Options base: a change tells the view to re-apply its options.</summary>
    Public Class ViewOptionsBase
        Friend Owner As ColumnView
        Protected Sub SetValue(Of T)(ByRef field As T, ByVal value As T)
            field = value
            Owner?.OnOptionsChanged()
        End Sub
    End Class

    Public Class GridOptionsView
        Inherits ViewOptionsBase
        Private m_autoFilter, m_footer, m_caption, m_autoHeight, m_evenRow As Boolean
        Private m_autoWidth As Boolean = True
        Private m_indicator As Boolean = True
        Private m_newRow As NewItemRowPosition = NewItemRowPosition.None
        Public Property ShowGroupPanel As Boolean = True
        Public Property EnableAppearanceOddRow As Boolean
        Public Property ShowFilterPanelMode As ShowFilterPanelMode = ShowFilterPanelMode.Default
        Public Property HeaderFilterButtonShowMode As FilterButtonShowMode = FilterButtonShowMode.Default
        Public Property ShowButtonMode As ShowButtonModeEnum = ShowButtonModeEnum.Default
        Public Property ShowAutoFilterRow As Boolean
            Get
                Return m_autoFilter
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_autoFilter, value)
            End Set
        End Property
        Public Property ShowFooter As Boolean
            Get
                Return m_footer
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_footer, value)
            End Set
        End Property
        Public Property ShowViewCaption As Boolean
            Get
                Return m_caption
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_caption, value)
            End Set
        End Property
        Public Property ColumnAutoWidth As Boolean
            Get
                Return m_autoWidth
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_autoWidth, value)
            End Set
        End Property
        Public Property RowAutoHeight As Boolean
            Get
                Return m_autoHeight
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_autoHeight, value)
            End Set
        End Property
        Public Property EnableAppearanceEvenRow As Boolean
            Get
                Return m_evenRow
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_evenRow, value)
            End Set
        End Property
        Public Property ShowIndicator As Boolean
            Get
                Return m_indicator
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_indicator, value)
            End Set
        End Property
        Public Property NewItemRowPosition As NewItemRowPosition
            Get
                Return m_newRow
            End Get
            Set(ByVal value As NewItemRowPosition)
                SetValue(m_newRow, value)
            End Set
        End Property
    End Class

    Public Class GridOptionsBehavior
        Inherits ViewOptionsBase
        Private m_editable As Boolean = True
        Private m_readOnly As Boolean
        Private m_add As DefaultBoolean = DefaultBoolean.Default
        Private m_delete As DefaultBoolean = DefaultBoolean.Default
        Public Property EditingMode As GridEditingMode = GridEditingMode.Default
        Public Property EditorShowMode As EditorShowMode = EditorShowMode.Default
        Public Property AutoExpandAllGroups As Boolean
        Public Property Editable As Boolean
            Get
                Return m_editable
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_editable, value)
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return m_readOnly
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_readOnly, value)
            End Set
        End Property
        Public Property AllowAddRows As DefaultBoolean
            Get
                Return m_add
            End Get
            Set(ByVal value As DefaultBoolean)
                SetValue(m_add, value)
            End Set
        End Property
        Public Property AllowDeleteRows As DefaultBoolean
            Get
                Return m_delete
            End Get
            Set(ByVal value As DefaultBoolean)
                SetValue(m_delete, value)
            End Set
        End Property
    End Class

    Public Class GridOptionsSelection
        Inherits ViewOptionsBase
        Private m_multi As Boolean
        Private m_mode As GridMultiSelectMode = GridMultiSelectMode.RowSelect
        Private m_boxWidth As Integer = 30
        Public Property EnableAppearanceFocusedCell As Boolean = True
        Public Property EnableAppearanceHideSelection As Boolean = True
        Public Property ResetSelectionClickOutsideCheckboxSelector As Boolean
        Public Property ShowCheckBoxSelectorInPrintExport As DefaultBoolean = DefaultBoolean.Default
        Public Property ShowCheckBoxSelectorInColumnHeader As DefaultBoolean = DefaultBoolean.Default
        Public Property ShowCheckBoxSelectorInGroupRow As DefaultBoolean = DefaultBoolean.Default
        Public Property InvertSelection As Boolean
        Public Property MultiSelect As Boolean
            Get
                Return m_multi
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_multi, value)
            End Set
        End Property
        Public Property MultiSelectMode As GridMultiSelectMode
            Get
                Return m_mode
            End Get
            Set(ByVal value As GridMultiSelectMode)
                SetValue(m_mode, value)
            End Set
        End Property
        Public Property CheckBoxSelectorColumnWidth As Integer
            Get
                Return m_boxWidth
            End Get
            Set(ByVal value As Integer)
                SetValue(m_boxWidth, value)
            End Set
        End Property
    End Class

    Public Class GridOptionsCustomization
        Inherits ViewOptionsBase
        Private m_filter As Boolean = True
        Private m_sort As Boolean = True
        Private m_move As Boolean = True
        Public Property AllowGroup As Boolean = True
        Public Property AllowFilter As Boolean
            Get
                Return m_filter
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_filter, value)
            End Set
        End Property
        Public Property AllowSort As Boolean
            Get
                Return m_sort
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_sort, value)
            End Set
        End Property
        Public Property AllowColumnMoving As Boolean
            Get
                Return m_move
            End Get
            Set(ByVal value As Boolean)
                SetValue(m_move, value)
            End Set
        End Property
    End Class

    Public Class GridOptionsFilter
        Public Property UseNewCustomFilterDialog As Boolean
        Public Property AllowColumnMRUFilterList As Boolean = True
        Public Property AllowFilterEditor As Boolean = True
        Public Property AllowFilterIncrementalSearch As Boolean = True
        Public Property AllowMRUFilterList As Boolean = True
        Public Property AllowMultiSelectInCheckedFilterPopup As Boolean = True
        Public Property ShowAllTableValuesInFilterPopup As Boolean
    End Class

    Public Class GridOptionsPrint
        Public Property PrintPreview As Boolean
        Public Property EnableAppearanceEvenRow As Boolean
        Public Property EnableAppearanceOddRow As Boolean
        Public Property PrintDetails As Boolean
    End Class

    Public Class GridOptionsMenu
        Public Property ShowAutoFilterRowItem As Boolean = True
    End Class

    Public Class GridOptionsNavigation
        Public Property AutoFocusNewRow As Boolean
    End Class

    Public Class GridOptionsDetail
        Public Property ShowDetailTabs As Boolean = True
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property Row As New AppearanceObject()
        Public ReadOnly Property EvenRow As New AppearanceObject()
        Public ReadOnly Property OddRow As New AppearanceObject()
        Public ReadOnly Property HeaderPanel As New AppearanceObject()
        Public ReadOnly Property FocusedRow As New AppearanceObject()
        Public ReadOnly Property FocusedCell As New AppearanceObject()
        Public ReadOnly Property SelectedRow As New AppearanceObject()
        Public ReadOnly Property FooterPanel As New AppearanceObject()
        Public ReadOnly Property Empty As New AppearanceObject()
    End Class

    ' ---- event args ----
    Public Class RowClickEventArgs
        Inherits DXMouseEventArgs
        Public Sub New(ByVal e As DXMouseEventArgs, ByVal rowHandle As Integer)
            MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            Me.RowHandle = rowHandle
        End Sub
        Public ReadOnly Property RowHandle As Integer
    End Class

    Public Class RowCellClickEventArgs
        Inherits RowClickEventArgs
        Public Sub New(ByVal e As DXMouseEventArgs, ByVal rowHandle As Integer, ByVal column As GridColumn)
            MyBase.New(e, rowHandle)
            Me.Column = column
            If column IsNot Nothing AndAlso column.View IsNot Nothing Then CellValue = column.View.GetRowCellValue(rowHandle, column)
        End Sub
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property CellValue As Object
    End Class

    Public Class RowIndicatorCustomDrawEventArgs
        Inherits CustomDrawEventArgs
        Public Sub New(ByVal cache As GraphicsCache, ByVal bounds As Rectangle, ByVal appearance As AppearanceObject, ByVal rowHandle As Integer, ByVal info As IndicatorObjectInfoArgs)
            MyBase.New(cache, bounds, appearance)
            Me.RowHandle = rowHandle
            Me.Info = info
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Info As IndicatorObjectInfoArgs
    End Class

    Public Class FooterCellCustomDrawEventArgs
        Inherits CustomDrawEventArgs
        Public Sub New(ByVal cache As GraphicsCache, ByVal bounds As Rectangle, ByVal appearance As AppearanceObject, ByVal column As GridColumn, ByVal info As FooterCellInfoArgs)
            MyBase.New(cache, bounds, appearance)
            Me.Column = column
            Me.Info = info
        End Sub
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property Info As FooterCellInfoArgs
        Public ReadOnly Property Painter As New ObjectPainter()
    End Class

    ''' <summary>Paints a column header: background, caption, and the inner elements (sort glyph …) it carries.</summary>
    Friend Class HeaderPainter
        Inherits ObjectPainter
        Public Overrides Sub DrawObject(ByVal e As ObjectInfoArgs)
            Dim h As HeaderObjectInfoArgs = TryCast(e, HeaderObjectInfoArgs)
            If h Is Nothing OrElse e.Cache Is Nothing Then Return
            h.Appearance.DrawString(e.Cache, h.Caption, h.CaptionRect)
        End Sub
    End Class

    Public Class ColumnHeaderCustomDrawEventArgs
        Inherits CustomDrawEventArgs
        Public Sub New(ByVal cache As GraphicsCache, ByVal bounds As Rectangle, ByVal appearance As AppearanceObject, ByVal column As GridColumn, ByVal info As HeaderObjectInfoArgs)
            MyBase.New(cache, bounds, appearance)
            Me.Column = column
            Me.Info = info
        End Sub
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property Info As HeaderObjectInfoArgs
        Public ReadOnly Property Painter As ObjectPainter = New HeaderPainter()
    End Class

    Public Class RowCellStyleEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal column As GridColumn, ByVal cellValue As Object, ByVal appearance As AppearanceObject)
            Me.RowHandle = rowHandle
            Me.Column = column
            Me.CellValue = cellValue
            Me.Appearance = appearance
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property CellValue As Object
        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Class CustomRowCellEditEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal column As GridColumn, ByVal item As RepositoryItem, ByVal cellValue As Object)
            Me.RowHandle = rowHandle
            Me.Column = column
            Me.RepositoryItem = item
            Me.CellValue = cellValue
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public Property RepositoryItem As RepositoryItem
        Public ReadOnly Property CellValue As Object
    End Class

    Public Class CustomMasterRowEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal relationIndex As Integer)
            Me.RowHandle = rowHandle
            Me.RelationIndex = relationIndex
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property RelationIndex As Integer
    End Class

    Public Class FilterItem
        Public Sub New(ByVal text As String, ByVal value As Object)
            Me.Text = text
            Me.Value = value
        End Sub
        Public ReadOnly Property Text As String
        Public ReadOnly Property Value As Object
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class FilterPopupEventArgs
        Inherits EventArgs
        Public Sub New(ByVal column As GridColumn)
            Me.Column = column
        End Sub
        Public ReadOnly Property Column As GridColumn
    End Class

    Public Class FilterPopupCheckedListBoxEventArgs
        Inherits FilterPopupEventArgs
        Public Sub New(ByVal column As GridColumn, ByVal checkedComboBox As RepositoryItemCheckedComboBoxEdit)
            MyBase.New(column)
            Me.CheckedComboBox = checkedComboBox
        End Sub
        Public ReadOnly Property CheckedComboBox As RepositoryItemCheckedComboBoxEdit
    End Class

    Public Delegate Sub RowIndicatorCustomDrawEventHandler(ByVal sender As Object, ByVal e As RowIndicatorCustomDrawEventArgs)
    Public Delegate Sub CustomRowCellEditEventHandler(ByVal sender As Object, ByVal e As CustomRowCellEditEventArgs)

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo

    Public Enum GridHitTest
        None
        EmptyRow
        Row
        RowCell
        RowIndicator
        Column
        ColumnButton
        Footer
    End Enum

    Public Class GridHitInfo
        Public Property HitTest As GridHitTest = GridHitTest.None
        Public Property RowHandle As Integer = DevExpress.XtraGrid.GridControl.InvalidRowHandle
        Public Property Column As GridColumn
    End Class

End Namespace
