' Stands in for DevExpress XtraVerticalGrid rows: a tree of category and editor rows, each with the properties of its cell(s).
Namespace DevExpress.XtraVerticalGrid.Rows

    ''' <summary>Caption, bound field and in-place editor of one cell of a row.</summary>
    Public Class RowProperties
        Private _caption As String = ""
        Private _fieldName As String = ""
        Private _rowEdit As DevExpress.XtraEditors.Repository.RepositoryItem
        Private _readOnly As Boolean

        Public Property Row As BaseRow
        Public Property Width As Integer
        Public Property CellWidth As Integer
        Public ReadOnly Property Format As New DevExpress.Utils.FormatInfo
        ''' <summary>The cell's value when the grid has no data source (unbound mode).</summary>
        Public Property Value As Object

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                Changed()
            End Set
        End Property

        Public Property FieldName As String
            Get
                Return _fieldName
            End Get
            Set(value As String)
                _fieldName = value
                Changed()
            End Set
        End Property

        Public Property RowEdit As DevExpress.XtraEditors.Repository.RepositoryItem
            Get
                Return _rowEdit
            End Get
            Set(value As DevExpress.XtraEditors.Repository.RepositoryItem)
                _rowEdit = value
                Changed()
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If Row IsNot Nothing AndAlso Row.Grid IsNot Nothing Then Row.Grid.LayoutChanged()
        End Sub
    End Class

    Public Class MultiEditorRowProperties
        Inherits RowProperties
    End Class

    Public Class VGridOptionsRow
        Public Property DblClickExpanding As Boolean = True
    End Class

    Public Class BaseRow
        Private _visible As Boolean = True
        Private _expanded As Boolean = True
        Private _height As Integer = -1

        Friend Owner As VGridRows
        Public Property Name As String = ""
        Public ReadOnly Property ChildRows As VGridRows
        Public ReadOnly Property Properties As RowProperties
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property OptionsRow As New VGridOptionsRow

        Public Sub New()
            ChildRows = New VGridRows(Nothing, Me)
            Properties = New RowProperties() With {.Row = Me}
        End Sub

        Public ReadOnly Property Grid As DevExpress.XtraVerticalGrid.VGridControlBase
            Get
                If Owner Is Nothing Then Return Nothing
                Return Owner.Grid
            End Get
        End Property

        Public ReadOnly Property ParentRow As BaseRow
            Get
                If Owner Is Nothing Then Return Nothing
                Return Owner.ParentRow
            End Get
        End Property

        ''' <summary>The properties of the row's cells: one for an editor row, several for a multi-editor row.</summary>
        Public Overridable ReadOnly Property CellsProperties As IList(Of RowProperties)
            Get
                Return New RowProperties() {Properties}
            End Get
        End Property

        Public Function GetRowProperties(index As Integer) As RowProperties
            Return CellsProperties(index)
        End Function

        ''' <summary>Position among the rows of the same parent; setting it moves the row there.</summary>
        Public Property Index As Integer
            Get
                If Owner Is Nothing Then Return -1
                Return Owner.IndexOf(Me)
            End Get
            Set(value As Integer)
                If Owner Is Nothing Then Return
                Dim list As VGridRows = Owner
                list.Detach(Me)
                list.InsertRow(Math.Max(0, Math.Min(value, list.Count)), Me)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Grid IsNot Nothing Then Grid.LayoutChanged()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                _expanded = value
                If Grid IsNot Nothing Then Grid.LayoutChanged()
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = value
                If Grid IsNot Nothing Then Grid.LayoutChanged()
            End Set
        End Property
    End Class

    Public Class CategoryRow
        Inherits BaseRow
        Public Sub New()
        End Sub
        Public Sub New(caption As String)
            Properties.Caption = caption
        End Sub
    End Class

    Public Class EditorRow
        Inherits BaseRow
        Public Sub New()
        End Sub
        Public Sub New(fieldName As String)
            Properties.FieldName = fieldName
        End Sub
    End Class

    ''' <summary>A property grid row made from a property of the selected object.</summary>
    Public Class PGridEditorRow
        Inherits EditorRow
        Public Property IsChildRowsLoaded As Boolean
    End Class

    Public Class MultiEditorRow
        Inherits BaseRow
        Public ReadOnly Property PropertiesCollection As New MultiEditorRowPropertiesCollection(Me)

        Public Overrides ReadOnly Property CellsProperties As IList(Of RowProperties)
            Get
                Return PropertiesCollection.Cast(Of RowProperties)().ToList()
            End Get
        End Property
    End Class

    Public Class MultiEditorRowPropertiesCollection
        Inherits List(Of MultiEditorRowProperties)
        Private ReadOnly _row As MultiEditorRow
        Friend Sub New(row As MultiEditorRow)
            _row = row
        End Sub
        Public Shadows Sub AddRange(items As MultiEditorRowProperties())
            For Each p In items
                p.Row = _row
            Next
            MyBase.AddRange(items)
            If _row.Grid IsNot Nothing Then _row.Grid.LayoutChanged()
        End Sub
    End Class

    ''' <summary>The top rows of a grid or the child rows of a row. Looking a row up by name searches the rows below too.</summary>
    Public Class VGridRows
        Inherits System.Collections.ObjectModel.Collection(Of BaseRow)

        Private ReadOnly _grid As DevExpress.XtraVerticalGrid.VGridControlBase
        Friend ReadOnly ParentRow As BaseRow

        Friend Sub New(grid As DevExpress.XtraVerticalGrid.VGridControlBase, parent As BaseRow)
            _grid = grid
            ParentRow = parent
        End Sub

        Friend ReadOnly Property Grid As DevExpress.XtraVerticalGrid.VGridControlBase
            Get
                If _grid IsNot Nothing Then Return _grid
                If ParentRow IsNot Nothing Then Return ParentRow.Grid
                Return Nothing
            End Get
        End Property

        Default Public Overloads ReadOnly Property Item(name As String) As BaseRow
            Get
                For Each r As BaseRow In Me
                    If String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase) Then Return r
                Next
                For Each r As BaseRow In Me
                    Dim found As BaseRow = r.ChildRows(name)
                    If found IsNot Nothing Then Return found
                Next
                Return Nothing
            End Get
        End Property

        Public Sub AddRange(rows As BaseRow())
            For Each r In rows
                Add(r)
            Next
        End Sub

        Friend Sub InsertRow(index As Integer, row As BaseRow)
            InsertItem(index, row)
        End Sub

        Friend Sub Detach(row As BaseRow)
            Dim i As Integer = IndexOf(row)
            If i >= 0 Then RemoveItem(i)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseRow)
            If item.Owner IsNot Nothing AndAlso item.Owner IsNot Me Then item.Owner.Detach(item)
            item.Owner = Me
            MyBase.InsertItem(index, item)
            If Grid IsNot Nothing Then Grid.LayoutChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            If Grid IsNot Nothing Then Grid.LayoutChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each r As BaseRow In Me
                r.Owner = Nothing
            Next
            MyBase.ClearItems()
            If Grid IsNot Nothing Then Grid.LayoutChanged()
        End Sub
    End Class
End Namespace
