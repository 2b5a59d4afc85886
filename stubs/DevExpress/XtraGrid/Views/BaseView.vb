' Stands in for DevExpress.XtraGrid.Views.Base (DevExpress): the view's data side. A view reads its rows from the
' grid's DataSource (a DataTable/DataView gets the view's own DataView, so filters never touch the caller's view);
' a row handle is the row's position in that view.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGrid.Columns

Namespace DevExpress.XtraGrid.Views.Base

    Public Enum ShowFilterPanelMode
        [Default]
        ShowAlways
        Never
    End Enum

    Public Enum ShowButtonModeEnum
        [Default]
        ShowAlways
        ShowForFocusedCell
        ShowForFocusedRow
        ShowOnlyInEditor
    End Enum

    Public Class ColumnViewOptionsFind
        Friend Owner As ColumnView
        Private m_visible As Boolean
        Public Property AllowFindPanel As Boolean = True
        Public Property AlwaysVisible As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                m_visible = value
                Owner?.OnOptionsChanged()
            End Set
        End Property
    End Class

    ''' <summary>The column filters of a view (each column's FilterInfo).</summary>
    Public Class ViewFilter
        Private ReadOnly m_view As ColumnView
        Friend Sub New(ByVal view As ColumnView)
            m_view = view
        End Sub
        Public Sub Add(ByVal column As GridColumn, ByVal filter As ColumnFilterInfo)
            If column IsNot Nothing Then column.FilterInfo = filter
        End Sub
        Public Sub Remove(ByVal column As GridColumn)
            If column IsNot Nothing Then column.ClearFilter()
        End Sub
        Public Sub Clear()
            For Each c As GridColumn In m_view.Columns
                c.TakeFilter(New ColumnFilterInfo())
            Next
            m_view.ApplyFilter()
        End Sub
    End Class

    Public Class ColumnEventArgs
        Inherits EventArgs
        Public Sub New(ByVal column As GridColumn)
            Me.Column = column
        End Sub
        Public ReadOnly Property Column As GridColumn
    End Class

    Public Class CellValueChangedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal column As GridColumn, ByVal value As Object)
            Me.RowHandle = rowHandle
            Me.Column = column
            Me.Value = value
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property Value As Object
    End Class

    Public Class FocusedRowChangedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal prevFocusedRowHandle As Integer, ByVal focusedRowHandle As Integer)
            Me.PrevFocusedRowHandle = prevFocusedRowHandle
            Me.FocusedRowHandle = focusedRowHandle
        End Sub
        Public ReadOnly Property PrevFocusedRowHandle As Integer
        Public ReadOnly Property FocusedRowHandle As Integer
    End Class

    Public Class RowObjectEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal row As Object)
            Me.RowHandle = rowHandle
            Me.Row = row
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Row As Object
    End Class

    Public Class ValidateRowEventArgs
        Inherits RowObjectEventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal row As Object)
            MyBase.New(rowHandle, row)
        End Sub
        Public Property Valid As Boolean = True
        Public Property ErrorText As String = ""
    End Class

    Public Class RowFilterEventArgs
        Inherits EventArgs
        Public Sub New(ByVal listSourceRow As Integer)
            Me.ListSourceRow = listSourceRow
        End Sub
        Public ReadOnly Property ListSourceRow As Integer
        Public Property Visible As Boolean = True
        Public Property Handled As Boolean
    End Class

    ''' <summary>Common part of the custom-draw events: where to draw and whether the handler drew it all.</summary>
    Public Class CustomDrawEventArgs
        Inherits EventArgs
        Public Sub New(ByVal cache As GraphicsCache, ByVal bounds As Rectangle, ByVal appearance As AppearanceObject)
            Me.Cache = cache
            Me.Bounds = bounds
            Me.Appearance = appearance
        End Sub
        Public ReadOnly Property Cache As GraphicsCache
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Appearance As AppearanceObject
        Public Property Handled As Boolean
    End Class

    Public Class RowCellCustomDrawEventArgs
        Inherits CustomDrawEventArgs
        Public Sub New(ByVal cache As GraphicsCache, ByVal bounds As Rectangle, ByVal appearance As AppearanceObject,
                       ByVal rowHandle As Integer, ByVal column As GridColumn, ByVal cellValue As Object, ByVal displayText As String)
            MyBase.New(cache, bounds, appearance)
            Me.RowHandle = rowHandle
            Me.Column = column
            Me.CellValue = cellValue
            Me.DisplayText = displayText
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property CellValue As Object
        Public Property DisplayText As String
    End Class

    Public Class RowObjectCustomDrawEventArgs
        Inherits CustomDrawEventArgs
        Public Sub New(ByVal cache As GraphicsCache, ByVal bounds As Rectangle, ByVal appearance As AppearanceObject, ByVal rowHandle As Integer)
            MyBase.New(cache, bounds, appearance)
            Me.RowHandle = rowHandle
        End Sub
        Public ReadOnly Property RowHandle As Integer
    End Class

    Public Delegate Sub RowCellCustomDrawEventHandler(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs)

    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private m_grid As DevExpress.XtraGrid.GridControl
        Protected m_initializing As Boolean

        Public Property Name As String = ""
        Public Property LevelName As String = ""

        Public Event Click As EventHandler
        Public Event DoubleClick As EventHandler
        Public Event KeyDown As KeyEventHandler
        Public Event MouseDown As MouseEventHandler
        Public Event LostFocus As EventHandler

        Public Property GridControl As DevExpress.XtraGrid.GridControl
            Get
                Return m_grid
            End Get
            Set(ByVal value As DevExpress.XtraGrid.GridControl)
                m_grid = value
                If value IsNot Nothing AndAlso Not value.ViewCollection.Contains(Me) Then value.ViewCollection.Add(Me)
            End Set
        End Property

        ''' <summary>Ties a detail view to its grid without listing it among the grid's views.</summary>
        Friend Sub SetGrid(ByVal grid As DevExpress.XtraGrid.GridControl)
            m_grid = grid
        End Sub

        Public MustOverride ReadOnly Property RowCount As Integer
        Public MustOverride Function GetRow(ByVal rowHandle As Integer) As Object
        Public MustOverride Sub RefreshData()
        Friend MustOverride Sub SetData(ByVal source As Object, ByVal member As String)

        Public Overridable Sub Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
            OnEndInit()
        End Sub

        Protected Overridable Sub OnEndInit()
        End Sub

        Protected Sub RaiseClick(ByVal e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub
        Protected Sub RaiseDoubleClick(ByVal e As EventArgs)
            RaiseEvent DoubleClick(Me, e)
        End Sub
        Protected Sub RaiseKeyDown(ByVal e As KeyEventArgs)
            RaiseEvent KeyDown(Me, e)
        End Sub
        Protected Sub RaiseMouseDown(ByVal e As MouseEventArgs)
            RaiseEvent MouseDown(Me, e)
        End Sub
        Protected Sub RaiseLostFocus(ByVal e As EventArgs)
            RaiseEvent LostFocus(Me, e)
        End Sub
    End Class

    ''' <summary>Rows and columns of a view over its data source.</summary>
    Public MustInherit Class ColumnView
        Inherits BaseView

        Protected m_source As Object
        Protected m_member As String = ""
        Private m_autoFields As New List(Of String)   ' the fields of the columns last made from the data source
        Protected m_dv As DataView
        Protected m_list As IList
        Protected m_ownView As Boolean
        Private m_baseFilter As String = ""
        Private m_activeFilterEnabled As Boolean = True
        Friend FindText As String = ""
        Friend ReadOnly UnboundValues As New Dictionary(Of Object, Dictionary(Of String, Object))

        Public Event CellValueChanged(ByVal sender As Object, ByVal e As CellValueChangedEventArgs)
        Public Event ColumnFilterChanged As EventHandler
        Public Event CustomRowFilter(ByVal sender As Object, ByVal e As RowFilterEventArgs)

        Public Sub New()
            Columns = New GridColumnCollection(Me)
            ActiveFilter = New ViewFilter(Me)
            OptionsFind = New ColumnViewOptionsFind() With {.Owner = Me}
            OptionsBehavior = New DevExpress.XtraGrid.Views.Grid.GridOptionsBehavior() With {.Owner = Me}
        End Sub

        Public ReadOnly Property OptionsBehavior As DevExpress.XtraGrid.Views.Grid.GridOptionsBehavior

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property ActiveFilter As ViewFilter
        Public ReadOnly Property OptionsFind As ColumnViewOptionsFind

        Public Property ActiveFilterEnabled As Boolean
            Get
                Return m_activeFilterEnabled
            End Get
            Set(ByVal value As Boolean)
                m_activeFilterEnabled = value
                ApplyFilter()
            End Set
        End Property

        ''' <summary>The rows the view shows: its DataView for table data, else the list itself.</summary>
        Public ReadOnly Property DataSource As Object
            Get
                Return m_list
            End Get
        End Property

        ' ---- hooks for the view that shows the rows ----
        Friend Overridable Sub OnColumnChanged(ByVal col As GridColumn)
        End Sub
        Friend Overridable Sub OnColumnsChanged()
        End Sub
        Friend Overridable Sub OnColumnEditChanged(ByVal col As GridColumn)
            OnColumnsChanged()
        End Sub
        Friend Overridable Sub OnOptionsChanged()
        End Sub
        Friend Overridable Sub OnSortChanged(ByVal col As GridColumn)
        End Sub
        Protected Overridable Sub OnDataChanged(ByVal newList As Boolean)
        End Sub

        ''' <summary>A caption made from a field name: "pay_contactname" gives "Pay contactname", "FirstName" gives "First Name".</summary>
        Friend Shared Function CaptionFromField(ByVal field As String) As String
            If String.IsNullOrEmpty(field) Then Return ""
            Dim s As String = Regex.Replace(field.Replace("_", " "), "(?<=[a-z])(?=[A-Z])", " ").Trim()
            If s = "" Then Return field
            Return Char.ToUpper(s(0)) & s.Substring(1)
        End Function

        Friend Overrides Sub SetData(ByVal source As Object, ByVal member As String)
            m_source = source
            m_member = If(member, "")
            LoadList()
        End Sub

        ''' <summary>Reads the data source again: the same table keeps the view's DataView (and its sort), the
        ''' source's own RowFilter is taken up again.</summary>
        Protected Sub LoadList()
            Dim lst As Object = Nothing
            If m_source IsNot Nothing Then
                Try
                    If TypeOf m_source Is DataSet AndAlso m_member = "" AndAlso DirectCast(m_source, DataSet).Tables.Count > 0 Then
                        lst = DirectCast(m_source, DataSet).Tables(0).DefaultView
                    Else
                        lst = ListBindingHelper.GetList(m_source, m_member)
                    End If
                Catch ex As Exception
                    lst = Nothing
                End Try
            End If
            Dim isNew As Boolean = True
            If TypeOf lst Is DataView AndAlso lst.GetType() Is GetType(DataView) Then
                Dim src As DataView = DirectCast(lst, DataView)
                If src Is m_dv Then
                    isNew = False
                ElseIf m_ownView AndAlso m_dv IsNot Nothing AndAlso m_dv.Table Is src.Table Then
                    isNew = False
                    m_baseFilter = src.RowFilter
                    If src.Sort <> "" AndAlso Not Columns.Any(Function(c) c.SortOrder <> DevExpress.Data.ColumnSortOrder.None) Then m_dv.Sort = src.Sort
                Else
                    m_baseFilter = src.RowFilter
                    m_dv = New DataView(src.Table, "", src.Sort, src.RowStateFilter)
                    m_ownView = True
                End If
                m_list = m_dv
            ElseIf TypeOf lst Is DataView Then
                m_dv = DirectCast(lst, DataView)
                m_ownView = False
                m_baseFilter = ""
                m_list = m_dv
            Else
                m_dv = Nothing
                m_ownView = False
                m_baseFilter = ""
                m_list = TryCast(lst, IList)
            End If
            If isNew Then UnboundValues.Clear()
            ' Columns made from an earlier source of other fields (a data set's first table, then its DataMember), and not
            ' changed since, are made again from the new source, as the grid binds the member the code names.
            If m_list IsNot Nothing AndAlso isNew AndAlso m_autoFields.Count > 0 AndAlso Columns.Select(Function(c) c.FieldName).SequenceEqual(m_autoFields) Then
                Dim names As List(Of String) = GetFields().Cast(Of PropertyDescriptor)().Select(Function(pd) pd.Name).ToList()
                If Not m_autoFields.All(Function(f) names.Contains(f)) Then Columns.Clear()
            End If
            If m_list IsNot Nothing AndAlso Columns.Count = 0 Then
                PopulateColumns()
                m_autoFields = Columns.Select(Function(c) c.FieldName).ToList()
            End If
            ApplyFilter(False)
            OnDataChanged(isNew)
        End Sub

        ''' <summary>The fields of the data source (name and type).</summary>
        Friend Function GetFields() As PropertyDescriptorCollection
            If m_list Is Nothing Then Return New PropertyDescriptorCollection(Nothing)
            Return ListBindingHelper.GetListItemProperties(m_list)
        End Function

        ''' <summary>Makes one column per field of the data source, in the source's order.</summary>
        Public Sub PopulateColumns()
            Dim fields As PropertyDescriptorCollection = GetFields()
            SuspendColumns(True)
            Try
                Columns.Clear()
                For Each pd As PropertyDescriptor In fields
                    If GetType(IList).IsAssignableFrom(pd.PropertyType) AndAlso pd.PropertyType IsNot GetType(Byte()) Then Continue For
                    Columns.AddField(pd.Name)
                Next
            Finally
                SuspendColumns(False)
            End Try
        End Sub

        Public Sub PopulateColumns(ByVal dataSource As Object)
            If dataSource IsNot Nothing AndAlso dataSource IsNot m_source Then
                m_source = dataSource
                m_member = ""
                Columns.Clear()
                LoadList()
            Else
                PopulateColumns()
            End If
        End Sub

        Friend Overridable Sub SuspendColumns(ByVal suspend As Boolean)
        End Sub

        Friend Function FieldType(ByVal field As String) As Type
            Dim pd As PropertyDescriptor = GetFields().Find(field, True)
            If pd Is Nothing Then Return Nothing
            Return If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType)
        End Function

        ' ---- rows ----
        Public Overrides ReadOnly Property RowCount As Integer
            Get
                Return ListRowCount
            End Get
        End Property

        ''' <summary>The rows of the list (data row handles 0 .. ListRowCount - 1).</summary>
        Friend ReadOnly Property ListRowCount As Integer
            Get
                If m_list Is Nothing Then Return 0
                Return m_list.Count
            End Get
        End Property

        Public Function IsValidRowHandle(ByVal rowHandle As Integer) As Boolean
            Return rowHandle >= 0 AndAlso rowHandle < ListRowCount
        End Function

        Public Overrides Function GetRow(ByVal rowHandle As Integer) As Object
            If Not IsValidRowHandle(rowHandle) Then Return Nothing
            Return m_list(rowHandle)
        End Function

        Public Function GetDataRow(ByVal rowHandle As Integer) As DataRow
            Dim drv As DataRowView = TryCast(GetRow(rowHandle), DataRowView)
            ' The new-item row still being entered is no data row by its position (only by NewItemRowHandle).
            If drv Is Nothing OrElse (rowHandle >= 0 AndAlso drv.IsNew) Then Return Nothing
            Return drv.Row
        End Function

        ''' <summary>The handle of a list row (its position in the view), -1 when not shown.</summary>
        Friend Function HandleOf(ByVal item As Object) As Integer
            If m_list Is Nothing OrElse item Is Nothing Then Return -1
            If TypeOf item Is DataRow AndAlso m_dv IsNot Nothing Then
                For i As Integer = 0 To m_dv.Count - 1
                    If m_dv(i).Row Is item Then Return i
                Next
                Return -1
            End If
            Return m_list.IndexOf(item)
        End Function

        ''' <summary>What identifies a row across sorting and filtering: the DataRow, or the list item.</summary>
        Friend Function RowKey(ByVal rowHandle As Integer) As Object
            Dim o As Object = GetRow(rowHandle)
            If TypeOf o Is DataRowView Then Return DirectCast(o, DataRowView).Row
            Return o
        End Function

        Protected Function ColumnOf(ByVal column As Object) As GridColumn
            If TypeOf column Is GridColumn Then Return DirectCast(column, GridColumn)
            If column Is Nothing Then Return Nothing
            Return Columns.ColumnByFieldName(column.ToString())
        End Function

        Protected Shared Function FieldOf(ByVal column As Object) As String
            If TypeOf column Is GridColumn Then Return DirectCast(column, GridColumn).FieldName
            If column Is Nothing Then Return ""
            Return column.ToString()
        End Function

        Public Function GetRowCellValue(ByVal rowHandle As Integer, ByVal column As Object) As Object
            Return GetListValue(GetRow(rowHandle), FieldOf(column))
        End Function

        Friend Function GetListValue(ByVal item As Object, ByVal field As String) As Object
            If item Is Nothing OrElse field = "" Then Return Nothing
            If TypeOf item Is DataRowView Then
                Dim drv As DataRowView = DirectCast(item, DataRowView)
                If drv.DataView.Table.Columns.Contains(field) Then Return drv(field)
            Else
                Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(field, True)
                If pd IsNot Nothing Then Return pd.GetValue(item)
            End If
            Dim key As Object = If(TypeOf item Is DataRowView, DirectCast(item, DataRowView).Row, item)
            Dim vals As Dictionary(Of String, Object) = Nothing
            If UnboundValues.TryGetValue(key, vals) AndAlso vals.ContainsKey(field) Then Return vals(field)
            Return Nothing
        End Function

        Friend Sub SetListValue(ByVal item As Object, ByVal field As String, ByVal value As Object)
            If TypeOf item Is DataRowView Then
                Dim drv As DataRowView = DirectCast(item, DataRowView)
                If drv.DataView.Table.Columns.Contains(field) Then
                    drv.Row(field) = If(value Is Nothing, DBNull.Value, value)
                    Return
                End If
            ElseIf item IsNot Nothing Then
                Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(field, True)
                If pd IsNot Nothing Then
                    pd.SetValue(item, value)
                    Return
                End If
            End If
            If item Is Nothing Then Return
            Dim key As Object = If(TypeOf item Is DataRowView, DirectCast(item, DataRowView).Row, item)
            If Not UnboundValues.ContainsKey(key) Then UnboundValues(key) = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            UnboundValues(key)(field) = value
        End Sub

        ''' <summary>Writes a cell and raises CellValueChanged, as an edit in the grid does.</summary>
        Public Sub SetRowCellValue(ByVal rowHandle As Integer, ByVal column As Object, ByVal value As Object)
            Dim item As Object = GetRow(rowHandle)
            If item Is Nothing Then Return
            ' The value the cell already holds changes nothing (a write while drawing would redraw without end).
            If Convert.ToString(GetRowCellValue(rowHandle, column), Globalization.CultureInfo.InvariantCulture) = Convert.ToString(value, Globalization.CultureInfo.InvariantCulture) AndAlso value IsNot Nothing Then Return
            SetListValue(item, FieldOf(column), value)
            OnCellWritten(rowHandle)
            RaiseCellValueChanged(New CellValueChangedEventArgs(rowHandle, ColumnOf(column), value))
        End Sub

        Protected Overridable Sub OnCellWritten(ByVal rowHandle As Integer)
        End Sub

        Protected Sub RaiseCellValueChanged(ByVal e As CellValueChangedEventArgs)
            RaiseEvent CellValueChanged(Me, e)
        End Sub

        ''' <summary>The text a cell shows: the column's editor or display format applied to the value.</summary>
        Public Function GetRowCellDisplayText(ByVal rowHandle As Integer, ByVal column As Object) As String
            Dim v As Object = GetRowCellValue(rowHandle, column)
            Return DisplayTextOf(ColumnOf(column), v)
        End Function

        Friend Function DisplayTextOf(ByVal col As GridColumn, ByVal v As Object) As String
            If col IsNot Nothing AndAlso col.ColumnEdit IsNot Nothing Then
                Try
                    Return col.ColumnEdit.GetDisplayText(v)
                Catch ex As Exception
                End Try
            End If
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If TypeOf v Is Date AndAlso (col Is Nothing OrElse col.DisplayFormat.FormatString = "") Then Return CDate(v).ToString("d")
            If col IsNot Nothing Then Return col.DisplayFormat.GetDisplayText(v)
            Return v.ToString()
        End Function

        ' ---- filtering ----
        ''' <summary>Builds the RowFilter of the view's DataView: the source's own filter, the column filters
        ''' (criteria text turned into DataView syntax) and the find text.</summary>
        Friend Sub ApplyFilter(Optional ByVal notify As Boolean = True)
            If m_dv Is Nothing OrElse Not m_ownView Then
                If notify Then OnFilterApplied()
                Return
            End If
            Dim parts As New List(Of String)
            If m_activeFilterEnabled Then
                For Each c As GridColumn In Columns
                    Dim f As String = ToRowFilter(c.FilterInfo.FilterString)
                    If f <> "" Then parts.Add("(" & f & ")")
                Next
            End If
            If FindText <> "" Then
                Dim ors As New List(Of String)
                For Each c As GridColumn In Columns
                    If c.Visible AndAlso IsTextFilterable(c.FieldName) Then ors.Add(LikeExpr(c.FieldName, "%" & LikeEscape(FindText) & "%"))
                Next
                If ors.Count > 0 Then parts.Add("(" & String.Join(" OR ", ors) & ")")
            End If
            Dim baseF As String = If(m_baseFilter <> "", "(" & m_baseFilter & ")", "")
            Dim full As String = String.Join(" AND ", If(baseF <> "", {baseF}.Concat(parts), parts))
            Try
                m_dv.RowFilter = full
            Catch ex As Exception
                Try
                    m_dv.RowFilter = m_baseFilter
                Catch ex2 As Exception
                    m_dv.RowFilter = ""
                End Try
            End Try
            If notify Then OnFilterApplied()
        End Sub

        Protected Overridable Sub OnFilterApplied()
        End Sub

        Protected Sub RaiseColumnFilterChanged()
            RaiseEvent ColumnFilterChanged(Me, EventArgs.Empty)
        End Sub

        Friend Function IsTextFilterable(ByVal field As String) As Boolean
            Dim t As Type = FieldType(field)
            If t Is Nothing OrElse m_dv Is Nothing OrElse Not m_dv.Table.Columns.Contains(field) Then Return False
            Return t.IsPrimitive OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(Date) OrElse t Is GetType(Guid)
        End Function

        Friend Shared Function LikeEscape(ByVal s As String) As String
            Dim sb As New System.Text.StringBuilder()
            For Each ch As Char In s
                Select Case ch
                    Case "["c, "]"c, "*"c, "%"c
                        sb.Append("[").Append(ch).Append("]")
                    Case "'"c
                        sb.Append("''")
                    Case Else
                        sb.Append(ch)
                End Select
            Next
            Return sb.ToString()
        End Function

        Private Shared Function LikeExpr(ByVal field As String, ByVal pattern As String) As String
            Return "Convert([" & field & "], 'System.String') LIKE '" & pattern & "'"
        End Function

        ''' <summary>Turns the grid's criteria functions (Contains, StartsWith, EndsWith) into DataView LIKE
        ''' expressions; "=", "In", "Like", "And", "Or" read the same in both.</summary>
        Friend Shared Function ToRowFilter(ByVal criteria As String) As String
            If String.IsNullOrEmpty(criteria) Then Return ""
            Dim r As String = Regex.Replace(criteria, "(Not\s+)?(Contains|StartsWith|EndsWith)\(\[([^\]]+)\],\s*'((?:[^']|'')*)'\)",
                Function(m As Match)
                    Dim v As String = LikeEscape(m.Groups(4).Value.Replace("''", "'"))
                    Select Case m.Groups(2).Value
                        Case "Contains" : v = "%" & v & "%"
                        Case "StartsWith" : v = v & "%"
                        Case Else : v = "%" & v
                    End Select
                    Return If(m.Groups(1).Success, "NOT ", "") & LikeExpr(m.Groups(3).Value, v)
                End Function, RegexOptions.IgnoreCase)
            Return r
        End Function

        ''' <summary>The criteria text an auto-filter cell gives for a column.</summary>
        Friend Function AutoFilterCriteria(ByVal col As GridColumn, ByVal text As String) As String
            If text = "" Then Return ""
            Dim q As String = "'" & text.Replace("'", "''") & "'"
            Dim t As Type = FieldType(col.FieldName)
            Dim numeric As Boolean = t IsNot Nothing AndAlso (t Is GetType(Decimal) OrElse t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Integer) OrElse t Is GetType(Long) OrElse t Is GetType(Short) OrElse t Is GetType(Byte))
            Select Case col.OptionsFilter.AutoFilterCondition
                Case AutoFilterCondition.Contains : Return "Contains([" & col.FieldName & "], " & q & ")"
                Case AutoFilterCondition.EndsWith : Return "EndsWith([" & col.FieldName & "], " & q & ")"
                Case AutoFilterCondition.DoesNotContain : Return "Not Contains([" & col.FieldName & "], " & q & ")"
                Case AutoFilterCondition.Equals : Return "[" & col.FieldName & "] = " & If(numeric AndAlso IsNumeric(text), text, q)
                Case AutoFilterCondition.DoesNotEqual : Return "[" & col.FieldName & "] <> " & If(numeric AndAlso IsNumeric(text), text, q)
                Case Else
                    If numeric AndAlso IsNumeric(text) Then Return "[" & col.FieldName & "] = " & text
                    Return "StartsWith([" & col.FieldName & "], " & q & ")"
            End Select
        End Function
    End Class

End Namespace
