' Stands in for DevExpress.XtraGrid.Columns (DevExpress): a grid column is the settings of one DataGridView column,
' found by its FieldName; the view applies them to the DataGridView it hosts.
Imports System.ComponentModel
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base

Namespace DevExpress.XtraGrid.Columns

    Public Enum AutoFilterCondition
        [Default]
        [Like]
        Equals
        Contains
        BeginsWith
        EndsWith
        DoesNotContain
        DoesNotEqual
    End Enum

    Public Enum FixedStyle
        None
        Left
        Right
    End Enum

    Public Enum FilterPopupMode
        [Default]
        List
        CheckedList
        DateSmart
        [Date]
    End Enum

    Public Class OptionsColumn
        Friend Owner As GridColumn
        Private m_allowEdit As Boolean = True
        Private m_readOnly As Boolean
        Public Property ShowInCustomizationForm As Boolean = True
        Public Property AllowShowHide As Boolean = True
        Public Property AllowMove As Boolean = True
        Public Property FixedWidth As Boolean
        Public Property AllowEdit As Boolean
            Get
                Return m_allowEdit
            End Get
            Set(ByVal value As Boolean)
                If m_allowEdit = value Then Return
                m_allowEdit = value
                Owner?.Changed()
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return m_readOnly
            End Get
            Set(ByVal value As Boolean)
                If m_readOnly = value Then Return
                m_readOnly = value
                Owner?.Changed()
            End Set
        End Property
    End Class

    Public Class OptionsColumnFilter
        Public Property AutoFilterCondition As AutoFilterCondition = AutoFilterCondition.Default
        Public Property FilterPopupMode As FilterPopupMode = FilterPopupMode.Default
        Public Property AllowFilter As Boolean = True
    End Class

    ''' <summary>A column filter in the grid's criteria text, e.g. "[cat] In ('A','B')"; the view runs it as a DataView RowFilter.</summary>
    Public Class ColumnFilterInfo
        Public Sub New()
            FilterString = ""
        End Sub
        Public Sub New(ByVal filterString As String)
            Me.FilterString = If(filterString, "")
        End Sub
        Public ReadOnly Property FilterString As String
    End Class

    Public Class GridColumn
        Inherits Component

        Private m_view As ColumnView
        Private m_caption As String = ""
        Private m_visible As Boolean = True
        Private m_width As Integer = 75
        Private m_edit As RepositoryItem
        Private m_sort As ColumnSortOrder = ColumnSortOrder.None
        Private m_fixed As FixedStyle = FixedStyle.None
        Private m_filter As New ColumnFilterInfo()
        Friend Order As Double
        Friend DgvColumn As System.Windows.Forms.DataGridViewColumn

        Public Sub New()
            OptionsColumn = New OptionsColumn() With {.Owner = Me}
            Summary = New GridColumnSummaryItemCollection(Me)
        End Sub

        Public Property Name As String = ""
        Public Property FieldName As String = ""
        Public ReadOnly Property OptionsColumn As OptionsColumn
        Public ReadOnly Property OptionsFilter As New OptionsColumnFilter()
        Public ReadOnly Property DisplayFormat As New FormatInfo()
        Public ReadOnly Property AppearanceCell As New AppearanceObjectEx()
        Public ReadOnly Property AppearanceHeader As New AppearanceObjectEx()
        Public ReadOnly Property Summary As GridColumnSummaryItemCollection
        Public Property UnboundType As UnboundColumnType = UnboundColumnType.Bound
        Public Property AllowSummaryMenu As Boolean = True
        Public Property GroupIndex As Integer = -1
        Public Property ShowButtonMode As ShowButtonModeEnum = ShowButtonModeEnum.Default
        Public Property MaxWidth As Integer

        Public ReadOnly Property View As ColumnView
            Get
                Return m_view
            End Get
        End Property

        Friend Sub SetView(ByVal v As ColumnView)
            m_view = v
        End Sub

        ''' <summary>Tells the view to re-apply this column's settings to its DataGridView column.</summary>
        Friend Sub Changed()
            If m_view IsNot Nothing Then m_view.OnColumnChanged(Me)
        End Sub

        Public Property Caption As String
            Get
                Return m_caption
            End Get
            Set(ByVal value As String)
                If m_caption = If(value, "") Then Return
                m_caption = If(value, "")
                Changed()
            End Set
        End Property

        Public Function GetTextCaption() As String
            If m_caption <> "" Then Return m_caption
            Return ColumnView.CaptionFromField(FieldName)
        End Function

        Public Property Width As Integer
            Get
                If DgvColumn IsNot Nothing Then Return DgvColumn.Width
                Return m_width
            End Get
            Set(ByVal value As Integer)
                If m_width = value AndAlso (DgvColumn Is Nothing OrElse DgvColumn.Width = value) Then Return
                m_width = value
                Changed()
            End Set
        End Property

        Friend ReadOnly Property WidthSetting As Integer
            Get
                Return m_width
            End Get
        End Property

        Friend Sub TakeWidth(ByVal w As Integer)
            m_width = w
        End Sub

        Public Property Visible As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                If value = m_visible Then Return
                m_visible = value
                If value AndAlso m_view IsNot Nothing Then Order = m_view.Columns.MaxOrder() + 1
                Changed()
            End Set
        End Property

        ''' <summary>Position among the visible columns, -1 when hidden; setting it shows the column there.</summary>
        Public Property VisibleIndex As Integer
            Get
                If Not m_visible Then Return -1
                If m_view Is Nothing Then Return 0
                Return m_view.Columns.VisibleOrder().IndexOf(Me)
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then
                    Visible = False
                    Return
                End If
                m_visible = True
                If m_view IsNot Nothing Then m_view.Columns.MoveTo(Me, value)
                Changed()
            End Set
        End Property

        Public ReadOnly Property ColumnHandle As Integer
            Get
                If m_view Is Nothing Then Return -1
                Return m_view.Columns.IndexOf(Me)
            End Get
        End Property

        Public Property ColumnEdit As RepositoryItem
            Get
                Return m_edit
            End Get
            Set(ByVal value As RepositoryItem)
                m_edit = value
                If m_view IsNot Nothing Then m_view.OnColumnEditChanged(Me)
            End Set
        End Property

        Public Property SortOrder As ColumnSortOrder
            Get
                Return m_sort
            End Get
            Set(ByVal value As ColumnSortOrder)
                If value = m_sort Then Return
                m_sort = value
                If m_view IsNot Nothing Then m_view.OnSortChanged(Me)
            End Set
        End Property

        Friend Sub TakeSortOrder(ByVal value As ColumnSortOrder)
            m_sort = value
        End Sub

        Public Property Fixed As FixedStyle
            Get
                Return m_fixed
            End Get
            Set(ByVal value As FixedStyle)
                If m_fixed = value Then Return
                m_fixed = value
                Changed()
            End Set
        End Property

        Public Property FilterInfo As ColumnFilterInfo
            Get
                Return m_filter
            End Get
            Set(ByVal value As ColumnFilterInfo)
                m_filter = If(value, New ColumnFilterInfo())
                If m_view IsNot Nothing Then m_view.ApplyFilter()
            End Set
        End Property

        Public Sub ClearFilter()
            FilterInfo = New ColumnFilterInfo()
        End Sub

        Friend Sub TakeFilter(ByVal f As ColumnFilterInfo)
            m_filter = f
        End Sub

        ''' <summary>The column's first footer summary (made on first use).</summary>
        Public ReadOnly Property SummaryItem As GridColumnSummaryItem
            Get
                If Summary.Count = 0 Then Summary.Add(SummaryItemType.None)
                Return Summary(0)
            End Get
        End Property

        Friend ReadOnly Property IsEditable As Boolean
            Get
                Return OptionsColumn.AllowEdit AndAlso Not OptionsColumn.ReadOnly
            End Get
        End Property
    End Class

    Public Class GridColumnCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridColumn)

        Private ReadOnly m_view As ColumnView

        Public Sub New(ByVal view As ColumnView)
            m_view = view
        End Sub

        Public ReadOnly Property View As ColumnView
            Get
                Return m_view
            End Get
        End Property

        ''' <summary>The column bound to a field (Nothing when there is none).</summary>
        Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As GridColumn
            Get
                Return ColumnByFieldName(fieldName)
            End Get
        End Property

        Public Function ColumnByFieldName(ByVal fieldName As String) As GridColumn
            For Each c As GridColumn In Me
                If String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        Friend Function AddField(ByVal fieldName As String) As GridColumn
            Dim c As New GridColumn() With {.FieldName = fieldName, .Name = "col" & fieldName}
            Add(c)
            Return c
        End Function

        Friend Function MaxOrder() As Double
            Dim m As Double = -1
            For Each c As GridColumn In Me
                If c.Visible AndAlso c.Order > m Then m = c.Order
            Next
            Return m
        End Function

        Friend Function VisibleOrder() As List(Of GridColumn)
            Return Me.Where(Function(c) c.Visible).OrderBy(Function(c) c.Order).ToList()
        End Function

        Friend Sub MoveTo(ByVal col As GridColumn, ByVal index As Integer)
            Dim lst As List(Of GridColumn) = VisibleOrder()
            lst.Remove(col)
            lst.Insert(Math.Min(index, lst.Count), col)
            For i As Integer = 0 To lst.Count - 1
                lst(i).Order = i
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GridColumn)
            item.SetView(m_view)
            item.Order = MaxOrder() + 1
            MyBase.InsertItem(index, item)
            If m_view IsNot Nothing Then m_view.OnColumnsChanged()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).SetView(Nothing)
            MyBase.RemoveItem(index)
            If m_view IsNot Nothing Then m_view.OnColumnsChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c As GridColumn In Me
                c.SetView(Nothing)
            Next
            MyBase.ClearItems()
            If m_view IsNot Nothing Then m_view.OnColumnsChanged()
        End Sub
    End Class

    ''' <summary>The visible columns in their shown order.</summary>
    Public Class GridColumnReadOnlyCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of GridColumn)
        Public Sub New(ByVal list As IList(Of GridColumn))
            MyBase.New(list)
        End Sub
    End Class

End Namespace
