' Stands in for DevExpress.XtraGrid.Views.Grid.GridView (DevExpress): shows the view's rows in a WinForms DataGridView
' (with an auto-filter row, find box, caption and footer around it) and raises the grid events from the DataGridView's.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid.Views.Grid

    ''' <summary>The DataGridView a GridView shows its rows in; passes the grid keys to the GridControl.</summary>
    Friend Class GridDataGridView
        Inherits DataGridView
        Friend View As GridView
        Public Sub New()
            DoubleBuffered = True
        End Sub
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            Dim gc As GridControl = View?.GridControl
            If gc IsNot Nothing AndAlso Not IsCurrentCellInEditMode Then
                Dim e As New KeyEventArgs(keyData)
                gc.RaiseProcessGridKey(e)
                If e.Handled Then Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function
        ''' <summary>
        ''' Moving the current cell: Mono's DataGridView ends the edit of the row it added for the new-item row (and of the
        ''' one it adds again when the cell leaves it), so rows nobody typed into became data rows. DevExpress adds no row
        ''' until a value is entered: the rows a move adds empty, and all it adds leaving an untouched new row, are taken
        ''' off again.
        ''' </summary>
        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            Dim dv As DataView = TryCast(DataSource, DataView)
            If dv Is Nothing OrElse NewRowIndex < 0 Then Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            Dim isEmpty As Func(Of DataRow, Boolean) = Function(r) dv.Table.Columns.Cast(Of DataColumn)().All(Function(c) Equals(r(c), c.DefaultValue))
            ' Leaving a new row nothing was typed into: whatever rows the move adds are Mono's.
            Dim untouched As Boolean = CurrentCellAddress.Y = NewRowIndex AndAlso rowIndex <> NewRowIndex AndAlso Not IsCurrentCellDirty AndAlso
                Not IsCurrentCellInEditMode AndAlso (NewRowIndex >= dv.Count OrElse isEmpty(dv(NewRowIndex).Row))
            Dim added As New List(Of DataRow)
            Dim onAdd As DataRowChangeEventHandler = Sub(s, e) If e.Action = DataRowAction.Add Then added.Add(e.Row)
            AddHandler dv.Table.RowChanged, onAdd
            Try
                Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            Finally
                RemoveHandler dv.Table.RowChanged, onAdd
                Dim removed As Boolean = False
                For Each r As DataRow In added
                    If r.RowState = DataRowState.Added AndAlso (untouched OrElse isEmpty(r)) Then
                        r.Delete()
                        removed = True
                    End If
                Next
                ' The grid's rows follow the list again once this move is over.
                If removed AndAlso IsHandleCreated Then BeginInvoke(New Action(Sub() CType(BindingContext(dv), CurrencyManager).Refresh()))
            End Try
        End Function

        Private m_addingRow As Boolean

        ''' <summary>
        ''' Entering the new row starts one row. WinForms' grid here starts it (AddNew), the source's position moves to it,
        ''' and the grid enters its new row again and starts a second, committing the first one empty (a blank row above
        ''' the one typed into): the nested start is skipped.
        ''' </summary>
        Protected Overrides Sub OnUserAddedRow(ByVal e As DataGridViewRowEventArgs)
            If m_addingRow Then Return
            m_addingRow = True
            Try
                MyBase.OnUserAddedRow(e)
            Finally
                m_addingRow = False
            End Try
        End Sub
    End Class

    Public Class GridView
        Inherits ColumnView

        Private Const SelectorName As String = "__selector"
        Private WithEvents m_dgv As GridDataGridView
        Private m_host As Panel
        Private m_caption As Label
        Private m_findPanel As Panel
        Private WithEvents m_findBox As TextBox
        Private m_filterRow As Panel
        Private WithEvents m_footer As Panel
        Private ReadOnly m_filterBoxes As New Dictionary(Of GridColumn, TextBox)
        Private ReadOnly m_checked As New HashSet(Of Object)
        Private ReadOnly m_details As New Dictionary(Of Tuple(Of Object, Integer), GridView)
        Private m_focused As Integer = GridControl.InvalidRowHandle
        Private m_lastFocused As Integer = GridControl.InvalidRowHandle
        Private m_focusedColumn As GridColumn
        Private m_suspendCols As Boolean
        Private m_syncing As Boolean
        Private m_positionPending As Boolean
        Private m_rowDirty As Boolean
        Private m_editOld As Object
        Private m_deletingRow As Object
        Private m_indicatorWidth As Integer = -1
        Private m_rowHeight As Integer = -1
        Private m_viewCaption As String = ""
        Private m_master As GridView
        Private m_onFilterRow As Boolean

        Public Sub New()
            OptionsView = New GridOptionsView() With {.Owner = Me}
            OptionsSelection = New GridOptionsSelection() With {.Owner = Me}
            OptionsCustomization = New GridOptionsCustomization() With {.Owner = Me}
        End Sub

        Public ReadOnly Property OptionsView As GridOptionsView
        Public ReadOnly Property OptionsSelection As GridOptionsSelection
        Public ReadOnly Property OptionsCustomization As GridOptionsCustomization
        Public ReadOnly Property OptionsFilter As New GridOptionsFilter()
        Public ReadOnly Property OptionsPrint As New GridOptionsPrint()
        Public ReadOnly Property OptionsMenu As New GridOptionsMenu()
        Public ReadOnly Property OptionsNavigation As New GridOptionsNavigation()
        Public ReadOnly Property OptionsDetail As New GridOptionsDetail()
        Public ReadOnly Property Appearance As New GridViewAppearances()
        Public ReadOnly Property GroupSummary As New GridGroupSummaryItemCollection()
        Public Property FocusRectStyle As DrawFocusRectStyle = DrawFocusRectStyle.CellFocus

        Public Event CustomDrawRowIndicator As RowIndicatorCustomDrawEventHandler
        Public Event CustomDrawCell As RowCellCustomDrawEventHandler
        Public Event CustomRowCellEdit As CustomRowCellEditEventHandler
        Public Event CustomRowCellEditForEditing As CustomRowCellEditEventHandler
        Public Event RowDeleting As RowDeletingEventHandler
        Public Event RowDeleted As RowDeletedEventHandler
        Public Event SelectionChanged As SelectionChangedEventHandler
        Public Event FocusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs)
        Public Event RowClick(ByVal sender As Object, ByVal e As RowClickEventArgs)
        Public Event RowCellClick(ByVal sender As Object, ByVal e As RowCellClickEventArgs)
        Public Event CellValueChanging(ByVal sender As Object, ByVal e As CellValueChangedEventArgs)
        Public Event ValidateRow(ByVal sender As Object, ByVal e As ValidateRowEventArgs)
        Public Event RowUpdated(ByVal sender As Object, ByVal e As RowObjectEventArgs)
        Public Event ValidatingEditor(ByVal sender As Object, ByVal e As BaseContainerValidateEditorEventArgs)
        Public Event ColumnWidthChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)
        Public Event ColumnPositionChanged As EventHandler
        Public Event ColumnChanged As EventHandler
        Public Event CustomDrawFooterCell(ByVal sender As Object, ByVal e As FooterCellCustomDrawEventArgs)
        Public Event CustomDrawColumnHeader(ByVal sender As Object, ByVal e As ColumnHeaderCustomDrawEventArgs)
        Public Event CustomDrawRowPreview(ByVal sender As Object, ByVal e As RowObjectCustomDrawEventArgs)
        Public Event RowCellStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs)
        Public Event ShowFilterPopupCheckedListBox(ByVal sender As Object, ByVal e As FilterPopupCheckedListBoxEventArgs)
        Public Event MasterRowExpanded(ByVal sender As Object, ByVal e As CustomMasterRowEventArgs)
        Public Event StartSorting As EventHandler
        Public Event EndSorting As EventHandler
        Public Event StartGrouping As EventHandler
        Public Event EndGrouping As EventHandler

        ' ================= host controls =================

        ''' <summary>The panel that shows this view: caption, find box, filter row, the DataGridView and the footer.</summary>
        Friend ReadOnly Property Host As Panel
            Get
                If m_host Is Nothing Then CreateHost()
                Return m_host
            End Get
        End Property

        Private Sub CreateHost()
            m_host = New Panel()
            m_dgv = New GridDataGridView() With {.View = Me, .Dock = DockStyle.Fill, .AutoGenerateColumns = False, .VirtualMode = True,
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AllowUserToResizeRows = False, .BorderStyle = BorderStyle.None,
                .BackgroundColor = SystemColors.Window, .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing, .EnableHeadersVisualStyles = False}
            m_footer = New Panel() With {.Dock = DockStyle.Bottom, .Height = 22, .Visible = False, .BackColor = SystemColors.Control}
            m_filterRow = New Panel() With {.Dock = DockStyle.Top, .Height = 22, .Visible = False, .BackColor = SystemColors.ControlLight}
            m_findPanel = New Panel() With {.Dock = DockStyle.Top, .Height = 26, .Visible = False}
            m_findBox = New TextBox() With {.Location = New Point(40, 2), .Width = 220}
            m_findPanel.Controls.Add(New Label() With {.Text = "Find", .Location = New Point(4, 5), .AutoSize = True})
            m_findPanel.Controls.Add(m_findBox)
            m_caption = New Label() With {.Dock = DockStyle.Top, .Height = 20, .Visible = False, .TextAlign = ContentAlignment.MiddleCenter, .BackColor = SystemColors.ControlLight}
            m_host.Controls.Add(m_dgv)
            m_host.Controls.Add(m_footer)
            m_host.Controls.Add(m_filterRow)
            m_host.Controls.Add(m_findPanel)
            m_host.Controls.Add(m_caption)
            ApplyOptions()
            RebuildColumns()
            BindGrid()
        End Sub

        Private Sub BindGrid()
            If m_dgv Is Nothing Then Return
            m_syncing = True
            Try
                m_dgv.DataSource = m_list
            Finally
                m_syncing = False
            End Try
            ' The footer's summaries follow the rows: a row added, removed or changed in the source repaints them.
            If m_summaryList IsNot Nothing Then RemoveHandler m_summaryList.ListChanged, AddressOf SummaryList_ListChanged
            m_summaryList = TryCast(m_list, IBindingList)
            If m_summaryList IsNot Nothing Then AddHandler m_summaryList.ListChanged, AddressOf SummaryList_ListChanged
            CheckFocusChanged()
        End Sub

        ''' <summary>
        ''' A row the code adds to an empty source moves the source's position before WinForms' grid has shown the row,
        ''' and the grid then takes its new row for the current one and starts a row there (AddNew) that nobody typed into:
        ''' the added row is not shown and each edit of it adds empty rows. That row is dropped and the rows shown again,
        ''' as the grid adds a row only for what is typed into its new-item row.
        ''' </summary>
        Private Sub SourceRowAdded(ByVal e As ListChangedEventArgs)
            If e.ListChangedType <> ListChangedType.ItemAdded OrElse m_dv Is Nothing OrElse m_syncing OrElse m_dgv Is Nothing Then Return
            If e.NewIndex < 0 OrElse e.NewIndex >= m_dv.Count OrElse Not m_dv(e.NewIndex).IsNew Then Return
            If m_dgv.IsCurrentCellInEditMode OrElse m_dgv.IsCurrentRowDirty Then Return
            ' A row the user starts has every other row of the source shown above it.
            If m_dgv.Rows.Count - If(m_dgv.AllowUserToAddRows, 1, 0) >= m_dv.Count - 1 Then Return
            If m_dgv.IsHandleCreated Then m_dgv.BeginInvoke(New MethodInvoker(AddressOf DropUntypedNewRow)) Else DropUntypedNewRow()
        End Sub

        Private Sub DropUntypedNewRow()
            If m_dv Is Nothing OrElse m_dgv.IsCurrentCellInEditMode OrElse m_dgv.IsCurrentRowDirty Then Return
            For i As Integer = m_dv.Count - 1 To 0 Step -1
                If m_dv(i).IsNew Then m_dv(i).CancelEdit()
            Next
            m_syncing = True
            Try
                m_dgv.DataSource = Nothing
                m_dgv.BindingContext = New BindingContext()
                m_dgv.DataSource = m_list
            Finally
                m_syncing = False
            End Try
        End Sub

        Private m_summaryList As IBindingList

        Private Sub SummaryList_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            SourceRowAdded(e)
            If m_footer IsNot Nothing AndAlso m_footer.Visible Then m_footer.Invalidate()
        End Sub

        ''' <summary>Takes the view off its GridControl (another view becomes the main view).</summary>
        Friend Sub Detach()
            If m_host IsNot Nothing AndAlso m_host.Parent IsNot Nothing Then m_host.Parent.Controls.Remove(m_host)
        End Sub

        ' ================= options =================

        Public Property IndicatorWidth As Integer
            Get
                Return m_indicatorWidth
            End Get
            Set(ByVal value As Integer)
                m_indicatorWidth = value
                OnOptionsChanged()
            End Set
        End Property

        Public Property RowHeight As Integer
            Get
                Return m_rowHeight
            End Get
            Set(ByVal value As Integer)
                m_rowHeight = value
                OnOptionsChanged()
            End Set
        End Property

        Public Property ViewCaption As String
            Get
                Return m_viewCaption
            End Get
            Set(ByVal value As String)
                m_viewCaption = If(value, "")
                OnOptionsChanged()
            End Set
        End Property

        Protected Overrides Sub OnEndInit()
            OnOptionsChanged()
        End Sub

        Private ReadOnly Property UseCheckBoxes As Boolean
            Get
                Return OptionsSelection.MultiSelect AndAlso OptionsSelection.MultiSelectMode = GridMultiSelectMode.CheckBoxRowSelect
            End Get
        End Property

        Private ReadOnly Property IsEditable As Boolean
            Get
                Return OptionsBehavior.Editable AndAlso Not OptionsBehavior.ReadOnly
            End Get
        End Property

        ''' <summary>Applies the options WinForms' DataGridView also has.</summary>
        Friend Overrides Sub OnOptionsChanged()
            If m_dgv Is Nothing OrElse m_initializing Then Return
            ApplyOptions()
        End Sub

        Private Sub ApplyOptions()
            Dim g As GridDataGridView = m_dgv
            Dim editable As Boolean = IsEditable
            g.ReadOnly = Not editable
            g.AllowUserToAddRows = editable AndAlso m_dv IsNot Nothing AndAlso (OptionsBehavior.AllowAddRows = DefaultBoolean.True OrElse
                (OptionsBehavior.AllowAddRows = DefaultBoolean.Default AndAlso OptionsView.NewItemRowPosition <> NewItemRowPosition.None))
            g.AllowUserToDeleteRows = editable AndAlso OptionsBehavior.AllowDeleteRows <> DefaultBoolean.False
            g.MultiSelect = OptionsSelection.MultiSelect AndAlso Not UseCheckBoxes
            g.RowHeadersVisible = OptionsView.ShowIndicator
            g.RowHeadersWidth = If(m_indicatorWidth > 4, m_indicatorWidth, 20)
            g.AutoSizeRowsMode = If(OptionsView.RowAutoHeight, DataGridViewAutoSizeRowsMode.AllCells, DataGridViewAutoSizeRowsMode.None)
            g.DefaultCellStyle.WrapMode = If(OptionsView.RowAutoHeight, DataGridViewTriState.True, DataGridViewTriState.False)
            g.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving
            Appearance.Row.ApplyTo(g.DefaultCellStyle)
            g.RowTemplate.Height = If(m_rowHeight > 0, m_rowHeight, If(g.DefaultCellStyle.Font, g.Font).Height + 7)
            g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Appearance.SelectedRow.ApplyTo(g.DefaultCellStyle)
            If Appearance.FocusedRow.Options.UseBackColor Then g.DefaultCellStyle.SelectionBackColor = Appearance.FocusedRow.BackColor
            If Appearance.FocusedRow.Options.UseForeColor Then g.DefaultCellStyle.SelectionForeColor = Appearance.FocusedRow.ForeColor
            g.AlternatingRowsDefaultCellStyle = New DataGridViewCellStyle()
            If OptionsView.EnableAppearanceEvenRow Then Appearance.EvenRow.ApplyTo(g.AlternatingRowsDefaultCellStyle)
            Appearance.HeaderPanel.ApplyTo(g.ColumnHeadersDefaultCellStyle)
            If Appearance.Empty.Options.UseBackColor Then g.BackgroundColor = Appearance.Empty.BackColor
            m_caption.Visible = OptionsView.ShowViewCaption
            m_caption.Text = m_viewCaption
            m_findPanel.Visible = OptionsFind.AlwaysVisible AndAlso OptionsFind.AllowFindPanel
            m_filterRow.Visible = OptionsView.ShowAutoFilterRow AndAlso OptionsCustomization.AllowFilter
            m_footer.Visible = OptionsView.ShowFooter
            Dim hasSelector As Boolean = g.Columns.Contains(SelectorName)
            If hasSelector <> UseCheckBoxes Then
                RebuildColumns()
            Else
                For Each c As GridColumn In Columns
                    ApplyColumn(c)
                Next
                FitColumns()
                LayoutFilterRow()
            End If
        End Sub

        ' ================= columns =================

        Friend Overrides Sub SuspendColumns(ByVal suspend As Boolean)
            m_suspendCols = suspend
            If Not suspend Then OnColumnsChanged()
        End Sub

        Friend Overrides Sub OnColumnsChanged()
            If m_suspendCols Then Return
            RebuildColumns()
            RaiseEvent ColumnChanged(Me, EventArgs.Empty)
        End Sub

        Friend Overrides Sub OnColumnChanged(ByVal col As GridColumn)
            If m_dgv Is Nothing OrElse m_suspendCols OrElse col.DgvColumn Is Nothing Then Return
            ApplyColumn(col)
            ApplyOrder()
            FitColumns()
            LayoutFilterRow()
            m_footer.Invalidate()
        End Sub

        ''' <summary>Makes the DataGridView's columns again from the view's columns (editors, order, settings).</summary>
        Private Sub RebuildColumns()
            If m_dgv Is Nothing OrElse m_suspendCols Then Return
            Dim keep As Integer = FocusedRowHandle
            m_syncing = True
            Try
                m_dgv.Columns.Clear()
                For Each c As GridColumn In Columns
                    c.DgvColumn = Nothing
                Next
                If UseCheckBoxes Then
                    Dim sel As New DataGridViewCheckBoxColumn() With {.Name = SelectorName, .HeaderText = "", .ReadOnly = True,
                        .Width = Math.Max(OptionsSelection.CheckBoxSelectorColumnWidth, 20), .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .SortMode = DataGridViewColumnSortMode.NotSortable,
                        .Resizable = DataGridViewTriState.False}
                    m_dgv.Columns.Add(sel)
                End If
                Dim fields As PropertyDescriptorCollection = GetFields()
                For Each c As GridColumn In Columns
                    Dim dc As DataGridViewColumn = Nothing
                    If c.ColumnEdit IsNot Nothing Then
                        Try
                            dc = c.ColumnEdit.CreateColumn()
                        Catch ex As Exception
                            dc = Nothing
                        End Try
                    End If
                    Dim pd As PropertyDescriptor = fields.Find(c.FieldName, True)
                    If dc Is Nothing Then
                        Dim t As Type = If(pd Is Nothing, Nothing, If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType))
                        If t Is GetType(Boolean) Then
                            dc = New DataGridViewCheckBoxColumn()
                        ElseIf t Is GetType(Byte()) OrElse (t IsNot Nothing AndAlso GetType(Image).IsAssignableFrom(t)) Then
                            dc = New DataGridViewImageColumn() With {.ImageLayout = DataGridViewImageCellLayout.Zoom}
                        Else
                            dc = New DataGridViewTextBoxColumn()
                        End If
                    End If
                    If pd IsNot Nothing Then
                        dc.DataPropertyName = pd.Name
                        Dim tc As TypeCode = Type.GetTypeCode(If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType))
                        If tc >= TypeCode.SByte AndAlso tc <= TypeCode.Decimal AndAlso TypeOf dc Is DataGridViewTextBoxColumn Then dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                    dc.Name = If(c.Name <> "", c.Name, "col" & c.FieldName)
                    dc.Tag = c
                    c.DgvColumn = dc
                    m_dgv.Columns.Add(dc)
                    ApplyColumn(c)
                Next
                ApplyOrder()
                ApplySortGlyphs()
            Finally
                m_syncing = False
            End Try
            FitColumns()
            RebuildFilterRow()
            m_footer.Invalidate()
            If IsValidRowHandle(keep) Then FocusCell(keep, Nothing)
        End Sub

        Private Sub ApplyColumn(ByVal c As GridColumn)
            Dim dc As DataGridViewColumn = c.DgvColumn
            If dc Is Nothing Then Return
            m_syncing = True
            Try
                dc.HeaderText = c.GetTextCaption()
                dc.Visible = c.Visible
                If Not OptionsView.ColumnAutoWidth Then dc.Width = Math.Max(5, c.WidthSetting)
                dc.ReadOnly = Not (IsEditable AndAlso c.IsEditable) OrElse dc.DataPropertyName = "" AndAlso c.UnboundType = UnboundColumnType.Bound
                dc.SortMode = If(OptionsCustomization.AllowSort, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
                c.AppearanceCell.ApplyTo(dc.DefaultCellStyle)
                c.AppearanceHeader.ApplyTo(dc.HeaderCell.Style)
            Finally
                m_syncing = False
            End Try
        End Sub

        ''' <summary>Puts the visible columns in VisibleIndex order (selector first, fixed-left columns frozen).</summary>
        Private Sub ApplyOrder()
            If m_dgv Is Nothing Then Return
            m_syncing = True
            Try
                Dim idx As Integer = 0
                If m_dgv.Columns.Contains(SelectorName) Then
                    m_dgv.Columns(SelectorName).DisplayIndex = 0
                    idx = 1
                End If
                Dim vis As List(Of GridColumn) = Columns.VisibleOrder()
                Dim fixedLeft As List(Of GridColumn) = vis.Where(Function(c) c.Fixed = FixedStyle.Left).ToList()
                For Each c As GridColumn In fixedLeft.Concat(vis.Except(fixedLeft))
                    If c.DgvColumn Is Nothing Then Continue For
                    c.DgvColumn.DisplayIndex = Math.Min(idx, m_dgv.Columns.Count - 1)
                    idx += 1
                Next
                For Each c As GridColumn In vis
                    If c.DgvColumn IsNot Nothing Then c.DgvColumn.Frozen = fixedLeft.Contains(c)
                Next
            Finally
                m_syncing = False
            End Try
        End Sub

        ''' <summary>ColumnAutoWidth: the visible columns share the grid's width in proportion to their Width.</summary>
        Private Sub FitColumns()
            If m_dgv Is Nothing OrElse Not OptionsView.ColumnAutoWidth Then Return
            Dim vis As List(Of GridColumn) = Columns.VisibleOrder().Where(Function(c) c.DgvColumn IsNot Nothing).ToList()
            If vis.Count = 0 Then Return
            Dim avail As Integer = m_dgv.ClientSize.Width - 2
            If m_dgv.RowHeadersVisible Then avail -= m_dgv.RowHeadersWidth
            If m_dgv.Columns.Contains(SelectorName) Then avail -= m_dgv.Columns(SelectorName).Width
            If m_dgv.Controls.OfType(Of VScrollBar)().Any(Function(v) v.Visible) Then avail -= SystemInformation.VerticalScrollBarWidth
            If avail < vis.Count * 20 Then Return
            Dim total As Integer = vis.Sum(Function(c) Math.Max(1, c.WidthSetting))
            m_syncing = True
            Try
                For Each c As GridColumn In vis
                    c.DgvColumn.Width = Math.Max(20, CInt(Math.Floor(avail * Math.Max(1, c.WidthSetting) / total)))
                Next
            Finally
                m_syncing = False
            End Try
        End Sub

        Public ReadOnly Property VisibleColumns As GridColumnReadOnlyCollection
            Get
                Return New GridColumnReadOnlyCollection(Columns.VisibleOrder())
            End Get
        End Property

        Public Property FocusedColumn As GridColumn
            Get
                If m_dgv IsNot Nothing AndAlso m_dgv.CurrentCell IsNot Nothing Then
                    Dim c As GridColumn = TryCast(m_dgv.Columns(m_dgv.CurrentCell.ColumnIndex).Tag, GridColumn)
                    If c IsNot Nothing Then Return c
                End If
                If m_focusedColumn IsNot Nothing Then Return m_focusedColumn
                Return Columns.VisibleOrder().FirstOrDefault()
            End Get
            Set(ByVal value As GridColumn)
                m_focusedColumn = value
                If m_onFilterRow Then
                    FocusFilterBox()
                    Return
                End If
                FocusCell(FocusedRowHandle, value)
            End Set
        End Property

        Public Sub BestFitColumns(Optional ByVal fitAll As Boolean = False)
            If m_dgv Is Nothing Then Return
            m_dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            For Each c As GridColumn In Columns
                If c.DgvColumn IsNot Nothing Then c.TakeWidth(c.DgvColumn.Width)
            Next
        End Sub

        Friend Overrides Sub OnSortChanged(ByVal col As GridColumn)
            If col.SortOrder <> ColumnSortOrder.None Then
                For Each c As GridColumn In Columns
                    If c IsNot col Then c.TakeSortOrder(ColumnSortOrder.None)
                Next
            End If
            If m_dv IsNot Nothing Then
                Try
                    m_dv.Sort = If(col.SortOrder = ColumnSortOrder.None, "", "[" & col.FieldName & "]" & If(col.SortOrder = ColumnSortOrder.Descending, " DESC", ""))
                Catch ex As Exception
                End Try
            End If
            ApplySortGlyphs()
        End Sub

        Private Sub ApplySortGlyphs()
            If m_dgv Is Nothing Then Return
            For Each c As GridColumn In Columns
                If c.DgvColumn Is Nothing OrElse c.DgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable Then Continue For
                c.DgvColumn.HeaderCell.SortGlyphDirection = If(c.SortOrder = ColumnSortOrder.Ascending, SortOrder.Ascending,
                    If(c.SortOrder = ColumnSortOrder.Descending, SortOrder.Descending, SortOrder.None))
            Next
        End Sub

        ' ================= data =================

        Protected Overrides Sub OnDataChanged(ByVal newList As Boolean)
            If newList Then
                m_checked.Clear()
                For Each d As GridView In m_details.Values.ToList()
                    d.Dispose()
                Next
                m_details.Clear()
                m_focused = If(ListRowCount > 0, 0, GridControl.InvalidRowHandle)
                Dim sorted As GridColumn = Columns.FirstOrDefault(Function(c) c.SortOrder <> ColumnSortOrder.None)
                If sorted IsNot Nothing Then OnSortChanged(sorted)
                If m_dgv IsNot Nothing Then
                    ApplyOptions()
                    BindGrid()
                End If
            End If
            If m_dgv IsNot Nothing Then
                m_dgv.Invalidate()
                m_footer.Invalidate()
            End If
            If newList Then CheckFocusChanged()
        End Sub

        Public Overrides Sub RefreshData()
            If m_source IsNot Nothing Then LoadList()
            OnOptionsChanged()
            Invalidate()
        End Sub

        Public Overrides Sub Invalidate()
            If m_dgv Is Nothing Then Return
            m_dgv.Invalidate()
            m_footer.Invalidate()
        End Sub

        Public Sub UpdateSummary()
            If m_footer IsNot Nothing Then m_footer.Invalidate()
        End Sub

        Protected Overrides Sub OnCellWritten(ByVal rowHandle As Integer)
            If m_dgv IsNot Nothing AndAlso rowHandle >= 0 AndAlso rowHandle < m_dgv.RowCount Then m_dgv.InvalidateRow(rowHandle)
            If m_footer IsNot Nothing Then m_footer.Invalidate()
        End Sub

        Protected Overrides Sub OnFilterApplied()
            RaiseColumnFilterChanged()
            If m_filterRow Is Nothing Then Return
            For Each kv As KeyValuePair(Of GridColumn, TextBox) In m_filterBoxes
                If kv.Key.FilterInfo.FilterString = "" AndAlso kv.Value.Text <> "" AndAlso Not kv.Value.Focused Then kv.Value.Text = ""
            Next
            m_footer.Invalidate()
            CheckFocusChanged()
        End Sub

        ''' <summary>A row of the view; the new-item row handle gives the row being added in the new-item row.</summary>
        Public Overrides Function GetRow(ByVal rowHandle As Integer) As Object
            If rowHandle = GridControl.NewItemRowHandle AndAlso m_dgv IsNot Nothing AndAlso m_dgv.NewRowIndex >= 0 AndAlso m_dgv.NewRowIndex < ListRowCount Then
                Return MyBase.GetRow(m_dgv.NewRowIndex)
            End If
            Return MyBase.GetRow(rowHandle)
        End Function

        Public Function GetFocusedRow() As Object
            Return GetRow(FocusedRowHandle)
        End Function

        Public Function GetFocusedDataRow() As DataRow
            Return GetDataRow(FocusedRowHandle)
        End Function

        Public Function GetFocusedRowCellValue(ByVal column As Object) As Object
            Return GetRowCellValue(FocusedRowHandle, column)
        End Function

        Public Function GetFocusedDisplayText() As String
            Dim c As GridColumn = FocusedColumn
            If c Is Nothing Then Return ""
            Return GetRowCellDisplayText(FocusedRowHandle, c)
        End Function

        Public Function GetVisibleRowHandle(ByVal rowVisibleIndex As Integer) As Integer
            If IsValidRowHandle(rowVisibleIndex) Then Return rowVisibleIndex
            Return GridControl.InvalidRowHandle
        End Function

        Public Function IsNewItemRow(ByVal rowHandle As Integer) As Boolean
            Return rowHandle = GridControl.NewItemRowHandle
        End Function

        ''' <summary>Adds a row to the data source and focuses it.</summary>
        Public Sub AddNewRow()
            Dim h As Integer = GridControl.InvalidRowHandle
            If m_dv IsNot Nothing Then
                Dim drv As DataRowView = m_dv.AddNew()
                drv.EndEdit()
                h = HandleOf(drv.Row)
            ElseIf TypeOf m_list Is IBindingList AndAlso DirectCast(m_list, IBindingList).AllowNew Then
                Dim o As Object = DirectCast(m_list, IBindingList).AddNew()
                h = m_list.IndexOf(o)
            End If
            If h >= 0 Then FocusedRowHandle = h
        End Sub

        ''' <summary>Deletes a row from the data source after RowDeleting, then raises RowDeleted.</summary>
        Public Sub DeleteRow(ByVal rowHandle As Integer)
            Dim item As Object = GetRow(rowHandle)
            If item Is Nothing Then Return
            Dim e As New RowDeletingEventArgs(rowHandle, item)
            RaiseEvent RowDeleting(Me, e)
            If e.Cancel Then Return
            m_checked.Remove(RowKey(rowHandle))
            If TypeOf item Is DataRowView Then
                DirectCast(item, DataRowView).Delete()
            ElseIf Not m_list.IsFixedSize AndAlso Not m_list.IsReadOnly Then
                m_list.RemoveAt(rowHandle)
            End If
            RaiseEvent RowDeleted(Me, New RowDeletedEventArgs(rowHandle, item))
            If m_footer IsNot Nothing Then m_footer.Invalidate()
        End Sub

        Public Sub DeleteSelectedRows()
            For Each h As Integer In GetSelectedRows().OrderByDescending(Function(x) x)
                DeleteRow(h)
            Next
        End Sub

        ' ================= editing =================

        Public ReadOnly Property IsEditorFocused As Boolean
            Get
                Return m_dgv IsNot Nothing AndAlso m_dgv.IsCurrentCellInEditMode
            End Get
        End Property

        ''' <summary>The editor of the cell being edited (Nothing when no cell is in edit).</summary>
        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                If Not IsEditorFocused Then Return Nothing
                Dim c As GridColumn = FocusedColumn
                Dim ed As BaseEdit = If(c IsNot Nothing AndAlso c.ColumnEdit IsNot Nothing, c.ColumnEdit.CreateEditor(), New TextEdit())
                ed.SetValueSilently(m_editOld)
                ed.EditValue = m_dgv.CurrentCell.EditedFormattedValue
                Return ed
            End Get
        End Property

        ''' <summary>Puts the caret in the auto-filter cell of the focused column.</summary>
        Private Sub FocusFilterBox()
            Dim tb As TextBox = Nothing
            If m_focusedColumn IsNot Nothing AndAlso m_filterBoxes.TryGetValue(m_focusedColumn, tb) AndAlso tb.Visible Then tb.Focus()
        End Sub

        Public Sub ShowEditor()
            If m_onFilterRow Then
                FocusFilterBox()
                Return
            End If
            If m_dgv IsNot Nothing AndAlso m_dgv.CurrentCell IsNot Nothing Then m_dgv.BeginEdit(True)
        End Sub

        ''' <summary>Posts the edited value and closes the cell editor.</summary>
        Public Sub CloseEditor()
            If m_dgv IsNot Nothing AndAlso m_dgv.IsCurrentCellInEditMode Then m_dgv.EndEdit()
        End Sub

        Public Sub PostEditor()
            If m_dgv IsNot Nothing AndAlso m_dgv.IsCurrentCellInEditMode Then m_dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Friend Sub CancelEdit()
            If m_dgv IsNot Nothing Then m_dgv.CancelEdit()
        End Sub

        ''' <summary>Ends the edit of the focused row (the DataRow edit is committed), raising RowUpdated.</summary>
        Public Sub UpdateCurrentRow()
            CloseEditor()
            Dim h As Integer = FocusedRowHandle
            Dim drv As DataRowView = TryCast(GetRow(h), DataRowView)
            If drv IsNot Nothing AndAlso drv.IsEdit Then drv.EndEdit()
            If m_rowDirty Then
                m_rowDirty = False
                RaiseEvent RowUpdated(Me, New RowObjectEventArgs(h, GetRow(h)))
            End If
        End Sub

        ''' <summary>DevExpress counts the new-item row shown at the bottom (handle NewItemRowHandle; a row being added there is that row).</summary>
        Public Overrides ReadOnly Property RowCount As Integer
            Get
                If OptionsView.NewItemRowPosition <> NewItemRowPosition.Bottom Then Return ListRowCount
                Return ListRowCount + If(IsAddedRow(ListRowCount - 1), 0, 1)
            End Get
        End Property

        ' ================= focus and selection =================

        Public Property FocusedRowHandle As Integer
            Get
                If m_onFilterRow Then Return GridControl.AutoFilterRowHandle
                If m_dgv IsNot Nothing AndAlso m_dgv.CurrentCell IsNot Nothing Then
                    Dim r As Integer = m_dgv.CurrentCell.RowIndex
                    If r = m_dgv.NewRowIndex Then Return GridControl.NewItemRowHandle
                    Return r
                End If
                If IsValidRowHandle(m_focused) Then Return m_focused
                If ListRowCount > 0 Then Return 0
                Return GridControl.InvalidRowHandle
            End Get
            Set(ByVal value As Integer)
                m_onFilterRow = value = GridControl.AutoFilterRowHandle
                If m_onFilterRow Then
                    FocusFilterBox()
                    Return
                End If
                If value = GridControl.NewItemRowHandle AndAlso m_dgv IsNot Nothing AndAlso m_dgv.NewRowIndex >= 0 Then value = m_dgv.NewRowIndex
                If Not IsValidRowHandle(value) AndAlso Not (m_dgv IsNot Nothing AndAlso value = m_dgv.NewRowIndex AndAlso value >= 0) Then Return
                m_focused = value
                FocusCell(value, FocusedColumn)
                CheckFocusChanged()
            End Set
        End Property

        Public Property TopRowIndex As Integer
            Get
                If m_dgv Is Nothing Then Return 0
                Return Math.Max(0, m_dgv.FirstDisplayedScrollingRowIndex)
            End Get
            Set(ByVal value As Integer)
                If m_dgv IsNot Nothing AndAlso value >= 0 AndAlso value < m_dgv.RowCount Then
                    Try
                        m_dgv.FirstDisplayedScrollingRowIndex = value
                    Catch ex As Exception
                    End Try
                End If
            End Set
        End Property

        Private Sub FocusCell(ByVal rowHandle As Integer, ByVal col As GridColumn)
            If m_dgv Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= m_dgv.RowCount Then Return
            Dim ci As Integer = -1
            If col IsNot Nothing AndAlso col.DgvColumn IsNot Nothing AndAlso col.DgvColumn.Visible Then ci = col.DgvColumn.Index
            If ci < 0 Then
                ' Mono's GetFirstColumn(Visible) finds none, so the first shown column is looked up by hand.
                Dim first As DataGridViewColumn = m_dgv.Columns.Cast(Of DataGridViewColumn)().Where(Function(dc) dc.Visible).OrderBy(Function(dc) dc.DisplayIndex).FirstOrDefault()
                If first Is Nothing Then Return
                ci = first.Index
            End If
            Try
                m_dgv.CurrentCell = m_dgv.Rows(rowHandle).Cells(ci)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Raises FocusedRowChanged when the focused row is another than last time, and shows its detail.</summary>
        Private Sub CheckFocusChanged()
            If m_syncing Then Return
            Dim h As Integer = FocusedRowHandle
            If h = m_lastFocused Then Return
            Dim prev As Integer = m_lastFocused
            m_lastFocused = h
            If IsValidRowHandle(h) Then m_focused = h
            If m_rowDirty Then RowLeft(prev)
            RaiseEvent FocusedRowChanged(Me, New FocusedRowChangedEventArgs(prev, h))
            ShowFocusedDetail()
        End Sub

        ''' <summary>The edited row was left without the DataGridView validating it: ValidateRow, then RowUpdated.</summary>
        Private Sub RowLeft(ByVal rowHandle As Integer)
            m_rowDirty = False
            Dim item As Object = GetRow(rowHandle)
            If item Is Nothing Then Return
            Dim args As New ValidateRowEventArgs(rowHandle, item)
            RaiseEvent ValidateRow(Me, args)
            If Not args.Valid Then
                MessageBox.Show(args.ErrorText, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            Dim drv As DataRowView = TryCast(item, DataRowView)
            If drv IsNot Nothing AndAlso drv.IsEdit Then drv.EndEdit()
            RaiseEvent RowUpdated(Me, New RowObjectEventArgs(rowHandle, item))
        End Sub

        Public Sub MakeRowVisible(ByVal rowHandle As Integer)
            If m_dgv Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= m_dgv.RowCount Then Return
            If m_dgv.Rows(rowHandle).Displayed Then Return
            TopRowIndex = rowHandle
        End Sub

        Public ReadOnly Property SelectedRowsCount As Integer
            Get
                Return GetSelectedRows().Length
            End Get
        End Property

        ''' <summary>Handles of the selected rows in row order: the checked rows with check-box selection, the
        ''' highlighted rows with multi-select, else the focused row.</summary>
        Public Function GetSelectedRows() As Integer()
            Dim l As New List(Of Integer)
            If UseCheckBoxes Then
                For h As Integer = 0 To ListRowCount - 1
                    If m_checked.Contains(RowKey(h)) Then l.Add(h)
                Next
            ElseIf OptionsSelection.MultiSelect AndAlso m_dgv IsNot Nothing AndAlso m_dgv.RowCount > 0 Then
                For Each r As DataGridViewRow In m_dgv.SelectedRows
                    If r.Index <> m_dgv.NewRowIndex Then l.Add(r.Index)
                Next
                l.Sort()
            Else
                Dim h As Integer = FocusedRowHandle
                If IsValidRowHandle(h) Then l.Add(h)
            End If
            Return l.ToArray()
        End Function

        Public Function IsRowSelected(ByVal rowHandle As Integer) As Boolean
            Return GetSelectedRows().Contains(rowHandle)
        End Function

        Private Sub SetSelected(ByVal rowHandle As Integer, ByVal selected As Boolean)
            If Not IsValidRowHandle(rowHandle) OrElse Not OptionsSelection.MultiSelect Then Return
            If UseCheckBoxes Then
                If selected Then m_checked.Add(RowKey(rowHandle)) Else m_checked.Remove(RowKey(rowHandle))
                If m_dgv IsNot Nothing AndAlso rowHandle < m_dgv.RowCount Then m_dgv.InvalidateRow(rowHandle)
            ElseIf m_dgv IsNot Nothing AndAlso rowHandle < m_dgv.RowCount Then
                m_syncing = True
                m_dgv.Rows(rowHandle).Selected = selected
                m_syncing = False
            End If
        End Sub

        Public Sub SelectRow(ByVal rowHandle As Integer)
            SetSelected(rowHandle, True)
            RaiseSelectionChanged(CollectionChangeAction.Add, rowHandle)
        End Sub

        Public Sub UnselectRow(ByVal rowHandle As Integer)
            SetSelected(rowHandle, False)
            RaiseSelectionChanged(CollectionChangeAction.Remove, rowHandle)
        End Sub

        Public Sub InvertRowSelection(ByVal rowHandle As Integer)
            Dim sel As Boolean = IsRowSelected(rowHandle)
            SetSelected(rowHandle, Not sel)
            RaiseSelectionChanged(If(sel, CollectionChangeAction.Remove, CollectionChangeAction.Add), rowHandle)
        End Sub

        Public Sub SelectRows(ByVal startRowHandle As Integer, ByVal endRowHandle As Integer)
            For h As Integer = Math.Min(startRowHandle, endRowHandle) To Math.Max(startRowHandle, endRowHandle)
                SetSelected(h, True)
            Next
            RaiseSelectionChanged(CollectionChangeAction.Refresh, GridControl.InvalidRowHandle)
        End Sub

        Public Sub SelectAll()
            For h As Integer = 0 To ListRowCount - 1
                SetSelected(h, True)
            Next
            RaiseSelectionChanged(CollectionChangeAction.Refresh, GridControl.InvalidRowHandle)
        End Sub

        Public Sub ClearSelection()
            m_checked.Clear()
            If m_dgv IsNot Nothing Then
                m_syncing = True
                m_dgv.ClearSelection()
                m_syncing = False
                m_dgv.Invalidate()
            End If
            RaiseSelectionChanged(CollectionChangeAction.Refresh, GridControl.InvalidRowHandle)
        End Sub

        Private Sub RaiseSelectionChanged(ByVal action As CollectionChangeAction, ByVal rowHandle As Integer)
            RaiseEvent SelectionChanged(Me, New SelectionChangedEventArgs(action, rowHandle))
        End Sub

        ''' <summary>What is under a point given in GridControl coordinates (as the view's mouse events give them).</summary>
        Public Function CalcHitInfo(ByVal pt As Point) As GridHitInfo
            Dim hi As New GridHitInfo()
            If m_dgv Is Nothing Then Return hi
            If GridControl IsNot Nothing Then pt = m_dgv.PointToClient(GridControl.PointToScreen(pt))
            Dim t As DataGridView.HitTestInfo = m_dgv.HitTest(pt.X, pt.Y)
            Select Case t.Type
                Case DataGridViewHitTestType.Cell
                    hi.HitTest = GridHitTest.RowCell
                    hi.RowHandle = If(t.RowIndex = m_dgv.NewRowIndex, GridControl.NewItemRowHandle, t.RowIndex)
                    hi.Column = TryCast(m_dgv.Columns(t.ColumnIndex).Tag, GridColumn)
                Case DataGridViewHitTestType.RowHeader
                    hi.HitTest = GridHitTest.RowIndicator
                    hi.RowHandle = t.RowIndex
                Case DataGridViewHitTestType.ColumnHeader
                    hi.HitTest = GridHitTest.Column
                    hi.Column = TryCast(m_dgv.Columns(t.ColumnIndex).Tag, GridColumn)
                Case Else
                    hi.HitTest = GridHitTest.EmptyRow
            End Select
            Return hi
        End Function

        ' ================= summaries =================

        ''' <summary>Sum, count, average, minimum or maximum of a field over the rows the view shows.</summary>
        Friend Function CalcSummary(ByVal type As SummaryItemType, ByVal field As String) As Object
            If type = SummaryItemType.None OrElse type = SummaryItemType.Custom Then Return Nothing
            If type = SummaryItemType.Count Then Return ListRowCount
            Dim sum As Decimal = 0D, n As Integer = 0
            Dim minV As Object = Nothing, maxV As Object = Nothing
            For h As Integer = 0 To ListRowCount - 1
                Dim v As Object = GetListValue(GetRow(h), field)
                If v Is Nothing OrElse IsDBNull(v) Then Continue For
                If type = SummaryItemType.Min OrElse type = SummaryItemType.Max Then
                    If minV Is Nothing OrElse Comparer.Default.Compare(v, minV) < 0 Then minV = v
                    If maxV Is Nothing OrElse Comparer.Default.Compare(v, maxV) > 0 Then maxV = v
                    Continue For
                End If
                Dim d As Decimal
                If Decimal.TryParse(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, d) Then
                    sum += d
                    n += 1
                End If
            Next
            Select Case type
                Case SummaryItemType.Sum : Return sum
                Case SummaryItemType.Average : Return If(n = 0, 0D, sum / n)
                Case SummaryItemType.Min : Return minV
                Case Else : Return maxV
            End Select
        End Function

        Private Sub m_footer_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles m_footer.Paint
            If m_dgv Is Nothing Then Return
            Dim cache As New GraphicsCache(e.Graphics)
            For Each c As GridColumn In Columns
                If c.DgvColumn Is Nothing OrElse Not c.DgvColumn.Visible OrElse c.Summary.Count = 0 Then Continue For
                Dim r As Rectangle = m_dgv.GetColumnDisplayRectangle(c.DgvColumn.Index, False)
                If r.Width <= 0 Then Continue For
                Dim bounds As New Rectangle(r.X, 1, r.Width, m_footer.Height - 2)
                Dim texts As New List(Of String)
                For Each s As GridColumnSummaryItem In c.Summary
                    If s.SummaryType <> SummaryItemType.None Then texts.Add(s.GetDisplayText())
                Next
                Dim info As New FooterCellInfoArgs() With {.DisplayText = String.Join(" ", texts), .Bounds = bounds, .Cache = cache, .Graphics = e.Graphics, .Value = c.Summary(0).SummaryValue}
                Dim app As New AppearanceObject()
                app.Assign(Appearance.FooterPanel)
                app.TextOptions.HAlignment = HorzAlignment.Far
                Dim args As New FooterCellCustomDrawEventArgs(cache, bounds, app, c, info)
                RaiseEvent CustomDrawFooterCell(Me, args)
                If args.Handled Then Continue For
                ControlPaint.DrawBorder3D(e.Graphics, bounds, Border3DStyle.SunkenOuter)
                app.DrawString(cache, info.DisplayText, Rectangle.Inflate(bounds, -3, 0))
            Next
        End Sub

        ' ================= filter row and find box =================

        Private Sub RebuildFilterRow()
            If m_filterRow Is Nothing Then Return
            m_filterRow.Controls.Clear()
            m_filterBoxes.Clear()
            For Each c As GridColumn In Columns
                If c.DgvColumn Is Nothing Then Continue For
                Dim tb As New TextBox() With {.Tag = c, .BorderStyle = BorderStyle.FixedSingle}
                Dim crit As String = c.FilterInfo.FilterString
                Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(crit, "^\w+\(\[[^\]]+\], '(.*)'\)$")
                If m.Success Then tb.Text = m.Groups(1).Value.Replace("''", "'")
                AddHandler tb.TextChanged, AddressOf FilterBox_TextChanged
                m_filterRow.Controls.Add(tb)
                m_filterBoxes(c) = tb
            Next
            LayoutFilterRow()
        End Sub

        Private Sub LayoutFilterRow()
            If m_dgv Is Nothing OrElse m_filterRow Is Nothing OrElse Not m_filterRow.Visible Then Return
            For Each kv As KeyValuePair(Of GridColumn, TextBox) In m_filterBoxes
                Dim dc As DataGridViewColumn = kv.Key.DgvColumn
                Dim r As Rectangle = If(dc Is Nothing OrElse Not dc.Visible, Rectangle.Empty, m_dgv.GetColumnDisplayRectangle(dc.Index, False))
                kv.Value.Visible = r.Width > 0 AndAlso kv.Key.OptionsFilter.AllowFilter
                If r.Width > 0 Then kv.Value.SetBounds(r.X, 1, r.Width, m_filterRow.Height - 2)
            Next
        End Sub

        ''' <summary>Typing in the auto-filter row sets the column's filter (by its AutoFilterCondition).</summary>
        Private Sub FilterBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim tb As TextBox = DirectCast(sender, TextBox)
            Dim c As GridColumn = DirectCast(tb.Tag, GridColumn)
            Dim crit As String = AutoFilterCriteria(c, tb.Text)
            If crit <> c.FilterInfo.FilterString Then c.FilterInfo = New ColumnFilterInfo(crit)
        End Sub

        Private Sub m_findBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_findBox.TextChanged
            FindText = m_findBox.Text.Trim()
            ApplyFilter()
        End Sub

        ''' <summary>A small dialog that sets one comparison filter on a column ("[onhand] &lt; 5").</summary>
        Public Sub ShowCustomFilterDialog(ByVal column As GridColumn)
            If column Is Nothing Then Return
            Using f As New Form() With {.Text = "Custom Filter - " & column.GetTextCaption(), .FormBorderStyle = FormBorderStyle.FixedDialog,
                    .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(330, 80), .MinimizeBox = False, .MaximizeBox = False}
                Dim op As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(8, 10), .Width = 60}
                op.Items.AddRange(New Object() {"=", "<>", ">", ">=", "<", "<="})
                op.SelectedIndex = 0
                Dim tb As New TextBox() With {.Location = New Point(76, 10), .Width = 246}
                Dim ok As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(166, 46)}
                Dim cancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(247, 46)}
                f.Controls.AddRange(New Control() {op, tb, ok, cancel})
                f.AcceptButton = ok
                f.CancelButton = cancel
                If f.ShowDialog() <> DialogResult.OK Then Return
                Dim v As String = tb.Text.Trim()
                If v = "" Then
                    column.ClearFilter()
                    Return
                End If
                Dim val As String = If(IsNumeric(v), v, "'" & v.Replace("'", "''") & "'")
                column.FilterInfo = New ColumnFilterInfo("[" & column.FieldName & "] " & op.Text & " " & val)
            End Using
        End Sub

        ''' <summary>The checked-list filter popup of a column: its distinct values (or the items the handler of
        ''' ShowFilterPopupCheckedListBox puts in), checked ones become "[f] = 'a'" or "[f] In ('a', 'b')".</summary>
        Private Sub ShowCheckedFilterPopup(ByVal c As GridColumn)
            Dim ri As New RepositoryItemCheckedComboBoxEdit()
            Dim seen As New HashSet(Of String)
            Dim src As IList = If(m_dv IsNot Nothing, CType(m_dv.Table.DefaultView, IList), m_list)
            For Each item As Object In src
                Dim v As Object = GetListValue(item, c.FieldName)
                If v Is Nothing OrElse IsDBNull(v) OrElse Not seen.Add(v.ToString()) Then Continue For
                ri.Items.Add(New FilterItem(DisplayTextOf(c, v), v))
            Next
            RaiseEvent ShowFilterPopupCheckedListBox(Me, New FilterPopupCheckedListBoxEventArgs(c, ri))
            Using f As New Form() With {.Text = c.GetTextCaption(), .FormBorderStyle = FormBorderStyle.SizableToolWindow, .StartPosition = FormStartPosition.Manual,
                    .Location = Control.MousePosition, .ClientSize = New Size(220, 260), .ShowInTaskbar = False}
                Dim lb As New CheckedListBox() With {.Dock = DockStyle.Fill, .CheckOnClick = True}
                For Each it As CheckedListBoxItem In ri.Items
                    lb.Items.Add(If(TypeOf it.Value Is FilterItem, it.Value, New FilterItem(Convert.ToString(it.Value), it.Value)))
                Next
                Dim ok As New Button() With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                f.Controls.Add(lb)
                f.Controls.Add(ok)
                f.AcceptButton = ok
                If f.ShowDialog() <> DialogResult.OK Then Return
                Dim vals As New List(Of String)
                For Each fi As FilterItem In lb.CheckedItems
                    vals.Add("'" & Convert.ToString(fi.Value).Replace("'", "''") & "'")
                Next
                If vals.Count = 0 Then
                    c.ClearFilter()
                ElseIf vals.Count = 1 Then
                    c.FilterInfo = New ColumnFilterInfo("[" & c.FieldName & "] = " & vals(0))
                Else
                    c.FilterInfo = New ColumnFilterInfo("[" & c.FieldName & "] In (" & String.Join(", ", vals) & ")")
                End If
            End Using
        End Sub

        ' ================= master-detail =================

        ''' <summary>The relations of the view's table (a DataSet's relations give the detail levels).</summary>
        Private Function ChildRelations() As List(Of DataRelation)
            Dim l As New List(Of DataRelation)
            If m_dv Is Nothing Then Return l
            For Each rel As DataRelation In m_dv.Table.ChildRelations
                If Not ShowOnlyPredefined() OrElse FindLevel(rel.RelationName) IsNot Nothing Then l.Add(rel)
            Next
            Return l
        End Function

        Private Function ShowOnlyPredefined() As Boolean
            Return GridControl IsNot Nothing AndAlso GridControl.ShowOnlyPredefinedDetails AndAlso m_master Is Nothing
        End Function

        Private Function FindLevel(ByVal relationName As String) As GridLevelNode
            If GridControl Is Nothing OrElse m_master IsNot Nothing Then Return Nothing
            Return GridControl.LevelTree.Nodes.FindByRelation(relationName)
        End Function

        ''' <summary>Opens the detail of a master row: a view of the related rows, made like the level's pattern
        ''' view (its columns, options and event handlers), then raises MasterRowExpanded.</summary>
        Public Sub ExpandMasterRow(ByVal rowHandle As Integer, Optional ByVal relationIndex As Integer = 0)
            Dim drv As DataRowView = TryCast(GetRow(rowHandle), DataRowView)
            Dim rels As List(Of DataRelation) = ChildRelations()
            If drv Is Nothing OrElse relationIndex < 0 OrElse relationIndex >= rels.Count Then Return
            Dim key As Tuple(Of Object, Integer) = Tuple.Create(Of Object, Integer)(drv.Row, relationIndex)
            If Not m_details.ContainsKey(key) Then
                Dim rel As DataRelation = rels(relationIndex)
                Dim level As GridLevelNode = FindLevel(rel.RelationName)
                Dim tmpl As GridView = If(level IsNot Nothing, TryCast(level.LevelTemplate, GridView), Nothing)
                Dim d As New GridView() With {.m_master = Me, .LevelName = rel.RelationName, .Name = If(tmpl IsNot Nothing, tmpl.Name, rel.RelationName)}
                d.SetGrid(GridControl)
                If tmpl IsNot Nothing Then d.CopyFrom(tmpl)
                d.SetData(drv.CreateChildView(rel), "")
                m_details(key) = d
            End If
            ShowFocusedDetail()
            RaiseEvent MasterRowExpanded(Me, New CustomMasterRowEventArgs(rowHandle, relationIndex))
            If m_dgv IsNot Nothing AndAlso rowHandle < m_dgv.RowCount Then m_dgv.InvalidateRow(rowHandle)
        End Sub

        Public Sub CollapseMasterRow(ByVal rowHandle As Integer, Optional ByVal relationIndex As Integer = -1)
            Dim keyRow As Object = RowKey(rowHandle)
            Dim gone As Boolean = False
            For Each k As Tuple(Of Object, Integer) In m_details.Keys.ToList()
                If k.Item1 Is keyRow AndAlso (relationIndex < 0 OrElse k.Item2 = relationIndex) Then
                    m_details(k).Dispose()
                    m_details.Remove(k)
                    gone = True
                End If
            Next
            If Not gone Then Return
            ShowFocusedDetail()
            If m_dgv IsNot Nothing AndAlso rowHandle >= 0 AndAlso rowHandle < m_dgv.RowCount Then m_dgv.InvalidateRow(rowHandle)
        End Sub

        Friend Function GetMasterRowExpanded(ByVal rowHandle As Integer) As Boolean
            Dim keyRow As Object = RowKey(rowHandle)
            Return keyRow IsNot Nothing AndAlso m_details.Keys.Any(Function(k) k.Item1 Is keyRow)
        End Function

        ''' <summary>The detail view of an expanded master row (Nothing when the row is not expanded).</summary>
        Public Function GetDetailView(ByVal rowHandle As Integer, ByVal relationIndex As Integer) As BaseView
            Dim keyRow As Object = RowKey(rowHandle)
            If keyRow Is Nothing Then Return Nothing
            Dim d As GridView = Nothing
            m_details.TryGetValue(Tuple.Create(Of Object, Integer)(keyRow, relationIndex), d)
            Return d
        End Function

        Private Sub ShowFocusedDetail()
            If m_master IsNot Nothing OrElse GridControl Is Nothing OrElse GridControl.MainView IsNot Me Then Return
            Dim keyRow As Object = RowKey(FocusedRowHandle)
            Dim d As GridView = Nothing
            If keyRow IsNot Nothing Then d = m_details.Where(Function(kv) kv.Key.Item1 Is keyRow).Select(Function(kv) kv.Value).FirstOrDefault()
            GridControl.ShowDetail(d)
        End Sub

        ''' <summary>Takes over a pattern view's columns, options, appearance and event handlers (for a detail clone).</summary>
        Private Sub CopyFrom(ByVal t As GridView)
            For Each p As PropertyInfo In GetType(GridView).GetProperties()
                If Not p.Name.StartsWith("Options") AndAlso p.Name <> "Appearance" Then Continue For
                Dim src As Object = p.GetValue(t, Nothing), dst As Object = p.GetValue(Me, Nothing)
                For Each q As PropertyInfo In src.GetType().GetProperties()
                    If q.CanRead AndAlso q.CanWrite AndAlso q.GetIndexParameters().Length = 0 Then q.SetValue(dst, q.GetValue(src, Nothing), Nothing)
                    If q.PropertyType Is GetType(AppearanceObject) Then DirectCast(q.GetValue(dst, Nothing), AppearanceObject).Assign(DirectCast(q.GetValue(src, Nothing), AppearanceObject))
                Next
            Next
            m_indicatorWidth = t.m_indicatorWidth
            m_rowHeight = t.m_rowHeight
            For Each c As GridColumn In t.Columns
                Dim n As New GridColumn() With {.FieldName = c.FieldName, .Name = c.Name, .Caption = c.Caption, .Visible = c.Visible, .Width = c.WidthSetting, .ColumnEdit = c.ColumnEdit}
                n.DisplayFormat.FormatType = c.DisplayFormat.FormatType
                n.DisplayFormat.FormatString = c.DisplayFormat.FormatString
                Columns.Add(n)
            Next
            Dim ty As Type = GetType(GridView)
            While ty IsNot Nothing AndAlso ty IsNot GetType(Component)
                For Each f As FieldInfo In ty.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If GetType([Delegate]).IsAssignableFrom(f.FieldType) AndAlso f.Name.EndsWith("Event") Then f.SetValue(Me, f.GetValue(t))
                Next
                ty = ty.BaseType
            End While
        End Sub

        ' ================= export and print =================

        Private Function ExportColumns() As List(Of GridColumn)
            Return Columns.VisibleOrder()
        End Function

        ''' <summary>Writes the shown rows and visible columns as CSV (display texts, header line first).</summary>
        Public Sub ExportToCsv(ByVal filePath As String, Optional ByVal options As DevExpress.XtraPrinting.CsvExportOptions = Nothing)
            Dim sep As String = If(options Is Nothing, ",", options.Separator)
            Dim enc As System.Text.Encoding = If(options Is Nothing, System.Text.Encoding.UTF8, options.Encoding)
            Dim cols As List(Of GridColumn) = ExportColumns()
            Dim q As Func(Of String, String) = Function(s) If(s.Contains(sep) OrElse s.Contains("""") OrElse s.Contains(vbLf), """" & s.Replace("""", """""") & """", s)
            Using w As New StreamWriter(filePath, False, enc)
                w.WriteLine(String.Join(sep, cols.Select(Function(c) q(c.GetTextCaption()))))
                For h As Integer = 0 To ListRowCount - 1
                    Dim hh As Integer = h
                    w.WriteLine(String.Join(sep, cols.Select(Function(c) q(GetRowCellDisplayText(hh, c)))))
                Next
            End Using
        End Sub

        ''' <summary>Writes the shown rows as an Excel 2003 XML workbook (opened by Excel and LibreOffice).</summary>
        Public Sub ExportToXls(ByVal filePath As String)
            Dim cols As List(Of GridColumn) = ExportColumns()
            Dim esc As Func(Of String, String) = Function(s) System.Security.SecurityElement.Escape(If(s, ""))
            Dim sb As New System.Text.StringBuilder()
            sb.AppendLine("<?xml version=""1.0""?><?mso-application progid=""Excel.Sheet""?>")
            sb.AppendLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet""><Worksheet ss:Name=""Sheet1""><Table>")
            sb.Append("<Row>")
            For Each c As GridColumn In cols
                sb.Append("<Cell><Data ss:Type=""String"">").Append(esc(c.GetTextCaption())).Append("</Data></Cell>")
            Next
            sb.AppendLine("</Row>")
            For h As Integer = 0 To ListRowCount - 1
                sb.Append("<Row>")
                For Each c As GridColumn In cols
                    Dim v As Object = GetRowCellValue(h, c)
                    Dim num As Boolean = v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso (TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Single OrElse TypeOf v Is Short)
                    Dim txt As String = If(num, Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), GetRowCellDisplayText(h, c))
                    sb.Append("<Cell><Data ss:Type=""").Append(If(num, "Number", "String")).Append(""">").Append(esc(txt)).Append("</Data></Cell>")
                Next
                sb.AppendLine("</Row>")
            Next
            sb.AppendLine("</Table></Worksheet></Workbook>")
            File.WriteAllText(filePath, sb.ToString(), System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>Lays the shown rows and visible columns out as table pages (A4, landscape when wide) and hands
        ''' them to the printing stand-in: its preview window, a PDF beside it, and Print to the machine's printer.</summary>
        Public Sub ShowPrintPreview()
            Dim cols As List(Of GridColumn) = ExportColumns()
            Dim title As String = If(m_viewCaption <> "", m_viewCaption, If(Name <> "", Name, "Grid"))
            Dim total As Integer = Math.Max(1, cols.Sum(Function(c) Math.Max(20, c.Width)))
            Dim landscape As Boolean = total > 700
            Dim pw As Double = If(landscape, 842, 595), ph As Double = If(landscape, 595, 842)
            Const margin As Double = 36, lineH As Double = 14, fontSize As Double = 8
            Dim sc As Double = (pw - 2 * margin) / total
            Dim pages As New List(Of DevExpress.XtraPrinting.PrintedPage)
            Dim page As DevExpress.XtraPrinting.PrintedPage = Nothing
            Dim y As Double = 0
            Dim addRow As Action(Of Func(Of GridColumn, String), Boolean) =
                Sub(txt, bold)
                    Dim x As Double = margin
                    For Each c As GridColumn In cols
                        Dim w As Double = Math.Max(20, c.Width) * sc
                        Dim tc As TypeCode = Type.GetTypeCode(If(FieldType(c.FieldName), GetType(String)))
                        page.Items.Add(New DevExpress.XtraPrinting.PageItem() With {.X = x + 1, .Y = y, .W = w - 2, .H = lineH, .Text = txt(c),
                            .FontSize = fontSize, .Bold = bold, .Align = If(tc >= TypeCode.SByte AndAlso tc <= TypeCode.Decimal, 2, 0)})
                        x += w
                    Next
                    y += lineH
                End Sub
            Dim h As Integer = 0
            Do
                page = New DevExpress.XtraPrinting.PrintedPage(pw, ph)
                pages.Add(page)
                y = margin
                page.Items.Add(New DevExpress.XtraPrinting.PageItem() With {.X = margin, .Y = y, .W = pw - 2 * margin, .H = 18, .Text = title, .FontSize = 11, .Bold = True})
                y += 22
                addRow(Function(c) c.GetTextCaption(), True)
                page.Items.Add(New DevExpress.XtraPrinting.PageItem() With {.Kind = "line", .X = margin, .Y = y, .W = pw - 2 * margin, .H = 0})
                y += 2
                While h < ListRowCount AndAlso y + lineH <= ph - margin
                    Dim hh As Integer = h
                    addRow(Function(c) GetRowCellDisplayText(hh, c), False)
                    h += 1
                End While
            Loop While h < ListRowCount
            Try
                Dim pdf As String = Path.Combine(Path.GetTempPath(), String.Join("_", title.Split(Path.GetInvalidFileNameChars())) & ".pdf")
                DevExpress.XtraPrinting.PdfPageWriter.Write(pages, pdf, title)
                Using f As New DevExpress.XtraPrinting.Preview.PrintPreviewFormEx()
                    f.ShowPages(pages, pdf, Sub() DevExpress.XtraPrinting.GdiPagePainter.PrintPages(pages, "", title))
                    f.ShowDialog()
                End Using
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Print Preview", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ' ================= DataGridView events =================

        Private Function ColumnAt(ByVal columnIndex As Integer) As GridColumn
            If m_dgv Is Nothing OrElse columnIndex < 0 OrElse columnIndex >= m_dgv.Columns.Count Then Return Nothing
            Return TryCast(m_dgv.Columns(columnIndex).Tag, GridColumn)
        End Function

        Private Function HandleAt(ByVal rowIndex As Integer) As Integer
            If rowIndex >= 0 AndAlso (rowIndex = m_dgv.NewRowIndex OrElse IsAddedRow(rowIndex)) Then Return GridControl.NewItemRowHandle
            Return rowIndex
        End Function

        ''' <summary>Whether the list row is the one being added in the new-item row (not yet a data row).</summary>
        Private Function IsAddedRow(ByVal index As Integer) As Boolean
            Dim drv As DataRowView = If(index >= 0 AndAlso index < ListRowCount, TryCast(m_list(index), DataRowView), Nothing)
            Return drv IsNot Nothing AndAlso drv.IsNew
        End Function

        ''' <summary>The editor of one cell: the column's, or the one a CustomRowCellEdit handler gives that cell.</summary>
        Private Function CellEditor(ByVal rowHandle As Integer, ByVal c As GridColumn) As RepositoryItem
            Dim args As New CustomRowCellEditEventArgs(rowHandle, c, c.ColumnEdit, GetRowCellValue(rowHandle, c))
            RaiseEvent CustomRowCellEdit(Me, args)
            Return args.RepositoryItem
        End Function

        ''' <summary>Where the button of a button editor sits in a cell (the whole cell when the editor hides its text).</summary>
        Private Shared Function ButtonRect(ByVal ri As RepositoryItemButtonEdit, ByVal cell As Rectangle) As Rectangle
            If ri.Buttons.Count = 0 Then Return Rectangle.Empty
            If ri.TextEditStyle = TextEditStyles.HideTextEditor Then Return Rectangle.Inflate(cell, -1, -1)
            Dim w As Integer = If(ri.Buttons(0).Width > 0, ri.Buttons(0).Width, 20)
            Return New Rectangle(cell.Right - w - 1, cell.Top + 1, w, cell.Height - 3)
        End Function

        Private Sub m_dgv_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles m_dgv.CellValueNeeded
            If e.RowIndex < 0 OrElse e.RowIndex >= ListRowCount Then Return
            If m_dgv.Columns(e.ColumnIndex).Name = SelectorName Then
                e.Value = m_checked.Contains(RowKey(e.RowIndex))
            Else
                Dim c As GridColumn = ColumnAt(e.ColumnIndex)
                If c IsNot Nothing Then e.Value = GetRowCellValue(e.RowIndex, c)
            End If
        End Sub

        Private Sub m_dgv_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles m_dgv.CellValuePushed
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c IsNot Nothing AndAlso e.RowIndex >= 0 AndAlso e.RowIndex < ListRowCount Then SetListValue(GetRow(e.RowIndex), c.FieldName, e.Value)
        End Sub

        Private Sub m_dgv_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles m_dgv.CellFormatting
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= ListRowCount Then Return
            Dim app As New AppearanceObject()
            RaiseEvent RowCellStyle(Me, New RowCellStyleEventArgs(e.RowIndex, c, GetRowCellValue(e.RowIndex, c), app))
            app.ApplyTo(e.CellStyle)
            If TypeOf m_dgv.Columns(e.ColumnIndex) Is DataGridViewTextBoxColumn Then
                e.Value = DisplayTextOf(c, GetRowCellValue(e.RowIndex, c))
                e.FormattingApplied = True
            End If
        End Sub

        Private Sub m_dgv_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles m_dgv.CellPainting
            Dim cache As New GraphicsCache(e.Graphics)
            If e.RowIndex >= 0 AndAlso e.ColumnIndex < 0 Then
                ' row indicator: the handler's DisplayText (a row number …) is drawn in it
                Dim info As New IndicatorObjectInfoArgs() With {.Bounds = e.CellBounds, .Cache = cache, .Graphics = e.Graphics}
                If GetMasterRowExpanded(e.RowIndex) Then info.DisplayText = "-" Else If ChildRelations().Count > 0 AndAlso e.RowIndex < ListRowCount Then info.DisplayText = "+"
                Dim args As New RowIndicatorCustomDrawEventArgs(cache, e.CellBounds, info.Appearance, HandleAt(e.RowIndex), info)
                RaiseEvent CustomDrawRowIndicator(Me, args)
                e.Handled = True
                If args.Handled Then Return
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
                TextRenderer.DrawText(e.Graphics, info.DisplayText, e.CellStyle.Font, Rectangle.Inflate(e.CellBounds, -2, 0), e.CellStyle.ForeColor,
                                      TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            ElseIf e.RowIndex < 0 AndAlso e.ColumnIndex >= 0 Then
                Dim c As GridColumn = ColumnAt(e.ColumnIndex)
                If c Is Nothing Then Return
                Dim info As New HeaderObjectInfoArgs() With {.Caption = c.GetTextCaption(), .Bounds = e.CellBounds, .CaptionRect = Rectangle.Inflate(e.CellBounds, -4, 0), .Cache = cache, .Graphics = e.Graphics}
                info.Appearance.Assign(c.AppearanceHeader)
                Dim args As New ColumnHeaderCustomDrawEventArgs(cache, e.CellBounds, info.Appearance, c, info)
                RaiseEvent CustomDrawColumnHeader(Me, args)
                If args.Handled Then e.Handled = True
            ElseIf e.RowIndex >= 0 AndAlso e.RowIndex < ListRowCount AndAlso e.ColumnIndex >= 0 Then
                Dim c As GridColumn = ColumnAt(e.ColumnIndex)
                If c Is Nothing Then Return
                PaintCell(e, c, cache)
                If e.Handled OrElse TypeOf m_dgv.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then Return
                Dim be As RepositoryItemButtonEdit = TryCast(CellEditor(HandleAt(e.RowIndex), c), RepositoryItemButtonEdit)
                If be Is Nothing OrElse be.Buttons.Count = 0 Then Return
                e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
                e.Handled = True
                Dim br As Rectangle = ButtonRect(be, e.CellBounds)
                ControlPaint.DrawButton(e.Graphics, br, ButtonState.Normal)
                TextRenderer.DrawText(e.Graphics, be.Buttons(0).GetFaceText(), e.CellStyle.Font, br, SystemColors.ControlText,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            End If
        End Sub

        ''' <summary>A data cell: CustomDrawCell may draw it, or change its text and colours.</summary>
        Private Sub PaintCell(ByVal e As DataGridViewCellPaintingEventArgs, ByVal c As GridColumn, ByVal cache As GraphicsCache)
            Dim shown As String = Convert.ToString(e.FormattedValue)
            Dim app As New AppearanceObject()
            app.Font = e.CellStyle.Font
            app.Options.UseFont = False
            Dim args As New RowCellCustomDrawEventArgs(cache, e.CellBounds, app, HandleAt(e.RowIndex), c, GetRowCellValue(e.RowIndex, c), shown)
            ' A grid row with no list row behind it (left over until the grid follows its list again) is no row to DevExpress.
            If args.RowHandle >= 0 AndAlso GetRow(e.RowIndex) Is Nothing Then Return
            RaiseEvent CustomDrawCell(Me, args)
            e.Handled = args.Handled
            If args.Handled Then Return
            Dim changed As Boolean = args.DisplayText <> shown AndAlso TypeOf e.FormattedValue Is String
            If Not changed AndAlso Not app.Options.UseBackColor AndAlso Not app.Options.UseForeColor AndAlso Not app.Options.UseFont Then Return
            Dim selected As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
            If app.Options.UseBackColor Then e.CellStyle.BackColor = app.BackColor
            If app.Options.UseForeColor Then e.CellStyle.ForeColor = app.ForeColor
            If Not TypeOf e.FormattedValue Is String Then Return
            e.PaintBackground(e.ClipBounds, selected)
            Dim fc As Color = If(selected AndAlso Not app.Options.UseForeColor, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
            Select Case e.CellStyle.Alignment
                Case DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.BottomRight : flags = flags Or TextFormatFlags.Right
                Case DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.BottomCenter : flags = flags Or TextFormatFlags.HorizontalCenter
            End Select
            TextRenderer.DrawText(e.Graphics, args.DisplayText, If(app.Options.UseFont, app.Font, e.CellStyle.Font), Rectangle.Inflate(e.CellBounds, -2, 0), fc, flags)
            e.Handled = True
        End Sub

        Private Sub m_dgv_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles m_dgv.CellMouseClick
            If e.RowIndex < 0 Then Return
            m_onFilterRow = False
            Dim h As Integer = HandleAt(e.RowIndex)
            If e.ColumnIndex >= 0 AndAlso m_dgv.Columns(e.ColumnIndex).Name = SelectorName Then
                If h >= 0 Then InvertRowSelection(h)
                Return
            End If
            If UseCheckBoxes AndAlso OptionsSelection.ResetSelectionClickOutsideCheckboxSelector AndAlso h >= 0 AndAlso e.Button = MouseButtons.Left _
                AndAlso (Control.ModifierKeys And (Keys.Control Or Keys.Shift)) = Keys.None Then
                ' a click outside the check boxes selects that row only
                m_checked.Clear()
                m_checked.Add(RowKey(h))
                m_dgv.Invalidate()
                RaiseSelectionChanged(CollectionChangeAction.Refresh, h)
            End If
            If e.ColumnIndex < 0 AndAlso h >= 0 AndAlso ChildRelations().Count > 0 Then
                If GetMasterRowExpanded(h) Then CollapseMasterRow(h) Else ExpandMasterRow(h, 0)
            End If
            Dim cc As GridColumn = ColumnAt(e.ColumnIndex)
            If cc IsNot Nothing AndAlso h >= 0 AndAlso Not TypeOf m_dgv.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
                Dim be As RepositoryItemButtonEdit = TryCast(CellEditor(h, cc), RepositoryItemButtonEdit)
                Dim cellRect As Rectangle = m_dgv.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
                If be IsNot Nothing AndAlso ButtonRect(be, New Rectangle(0, 0, cellRect.Width, cellRect.Height)).Contains(e.Location) Then
                    If m_dgv.IsCurrentCellInEditMode Then m_dgv.EndEdit()
                    Dim ed As BaseEdit = be.CreateEditor()
                    ed.SetValueSilently(GetRowCellValue(h, cc))
                    be.RaiseButtonClick(ed, be.Buttons(0))
                End If
            End If
            Dim p As Point = m_dgv.PointToClient(Control.MousePosition)
            Dim dx As New DXMouseEventArgs(e.Button, e.Clicks, p.X, p.Y, 0)
            RaiseEvent RowClick(Me, New RowClickEventArgs(dx, h))
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c IsNot Nothing Then RaiseEvent RowCellClick(Me, New RowCellClickEventArgs(dx, h, c))
        End Sub

        Private Sub m_dgv_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles m_dgv.CellClick
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c Is Nothing OrElse e.RowIndex < 0 OrElse m_dgv.Columns(e.ColumnIndex).ReadOnly Then Return
            If TypeOf m_dgv.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then Return
            m_dgv.BeginEdit(True)
        End Sub

        Private Sub m_dgv_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles m_dgv.CellContentClick
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c Is Nothing OrElse e.RowIndex < 0 OrElse Not TypeOf m_dgv.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then Return
            Dim ri As RepositoryItemButtonEdit = TryCast(c.ColumnEdit, RepositoryItemButtonEdit)
            If ri Is Nothing OrElse ri.Buttons.Count = 0 Then Return
            FocusedRowHandle = e.RowIndex
            Dim ed As BaseEdit = ri.CreateEditor()
            ed.SetValueSilently(GetRowCellValue(e.RowIndex, c))
            ri.RaiseButtonClick(ed, ri.Buttons(0))
        End Sub

        Private Sub m_dgv_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles m_dgv.ColumnHeaderMouseClick
            If e.ColumnIndex < 0 Then Return
            If m_dgv.Columns(e.ColumnIndex).Name = SelectorName Then
                If SelectedRowsCount = ListRowCount Then ClearSelection() Else SelectAll()
                Return
            End If
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c IsNot Nothing AndAlso e.Button = MouseButtons.Right AndAlso OptionsCustomization.AllowFilter AndAlso c.OptionsFilter.AllowFilter Then ShowCheckedFilterPopup(c)
        End Sub

        Private Sub m_dgv_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles m_dgv.CellMouseDown
            If e.RowIndex = -1 AndAlso e.ColumnIndex >= 0 AndAlso e.Button = MouseButtons.Left AndAlso m_dgv.Columns(e.ColumnIndex).SortMode <> DataGridViewColumnSortMode.NotSortable Then
                RaiseEvent StartSorting(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub m_dgv_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.Sorted
            For Each c As GridColumn In Columns
                Dim s As ColumnSortOrder = ColumnSortOrder.None
                If c.DgvColumn IsNot Nothing AndAlso c.DgvColumn Is m_dgv.SortedColumn Then
                    s = If(m_dgv.SortOrder = SortOrder.Descending, ColumnSortOrder.Descending, ColumnSortOrder.Ascending)
                End If
                c.TakeSortOrder(s)
            Next
            RaiseEvent EndSorting(Me, EventArgs.Empty)
        End Sub


        Private Sub m_dgv_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.CurrentCellChanged
            If m_dgv.CurrentCell IsNot Nothing Then m_onFilterRow = False
            CheckFocusChanged()
        End Sub

        Private Sub m_dgv_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.SelectionChanged
            If m_syncing OrElse UseCheckBoxes OrElse Not OptionsSelection.MultiSelect Then Return
            RaiseSelectionChanged(CollectionChangeAction.Refresh, FocusedRowHandle)
        End Sub

        Private Sub m_dgv_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles m_dgv.CellBeginEdit
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c Is Nothing Then
                e.Cancel = True
                Return
            End If
            m_editOld = If(e.RowIndex < ListRowCount, GetRowCellValue(e.RowIndex, c), Nothing)
            Dim args As New CustomRowCellEditEventArgs(HandleAt(e.RowIndex), c, c.ColumnEdit, m_editOld)
            RaiseEvent CustomRowCellEdit(Me, args)
            RaiseEvent CustomRowCellEditForEditing(Me, args)
            Dim ri As RepositoryItem = args.RepositoryItem
            If ri IsNot Nothing AndAlso ri IsNot c.ColumnEdit AndAlso (ri.ReadOnly OrElse Not ri.Enabled) Then e.Cancel = True
        End Sub

        Private Sub m_dgv_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles m_dgv.EditingControlShowing
            RemoveHandler e.Control.KeyPress, AddressOf Editor_KeyPress
            AddHandler e.Control.KeyPress, AddressOf Editor_KeyPress
            RemoveHandler e.Control.TextChanged, AddressOf Editor_TextChanged
            AddHandler e.Control.TextChanged, AddressOf Editor_TextChanged
        End Sub

        Private Sub Editor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            If GridControl IsNot Nothing Then GridControl.RaiseEditorKeyPress(e)
        End Sub

        Private Sub Editor_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If m_dgv.CurrentCell Is Nothing OrElse Not m_dgv.IsCurrentCellInEditMode Then Return
            RaiseEvent CellValueChanging(Me, New CellValueChangedEventArgs(HandleAt(m_dgv.CurrentCell.RowIndex), ColumnAt(m_dgv.CurrentCell.ColumnIndex), DirectCast(sender, Control).Text))
        End Sub

        Private Sub m_dgv_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.CurrentCellDirtyStateChanged
            Dim cell As DataGridViewCell = m_dgv.CurrentCell
            If cell Is Nothing OrElse Not m_dgv.IsCurrentCellDirty Then Return
            If TypeOf cell Is DataGridViewCheckBoxCell OrElse TypeOf cell Is DataGridViewComboBoxCell Then
                RaiseEvent CellValueChanging(Me, New CellValueChangedEventArgs(HandleAt(cell.RowIndex), ColumnAt(cell.ColumnIndex), cell.EditedFormattedValue))
                m_dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        Private Sub m_dgv_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles m_dgv.CellValidating
            If Not m_dgv.IsCurrentCellInEditMode OrElse ColumnAt(e.ColumnIndex) Is Nothing Then Return
            Dim args As New BaseContainerValidateEditorEventArgs(e.FormattedValue)
            RaiseEvent ValidatingEditor(Me, args)
            If Not args.Valid Then
                If args.ErrorText <> "" Then MessageBox.Show(args.ErrorText, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            ElseIf Not Object.Equals(args.Value, e.FormattedValue) AndAlso m_dgv.EditingControl IsNot Nothing Then
                m_dgv.EditingControl.Text = Convert.ToString(args.Value)
            End If
        End Sub

        Private Sub m_dgv_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles m_dgv.CellValueChanged
            If m_syncing OrElse e.RowIndex < 0 Then Return
            Dim c As GridColumn = ColumnAt(e.ColumnIndex)
            If c Is Nothing Then Return
            m_rowDirty = True
            Dim h As Integer = HandleAt(e.RowIndex)
            Dim v As Object = If(e.RowIndex < ListRowCount, GetRowCellValue(e.RowIndex, c), m_dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            If c.ColumnEdit IsNot Nothing Then
                Try
                    c.ColumnEdit.NotifyEdited(m_editOld, v)
                Catch ex As Exception
                End Try
            End If
            RaiseCellValueChanged(New CellValueChangedEventArgs(h, c, v))
            m_footer.Invalidate()
        End Sub

        Private Sub m_dgv_RowValidating(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles m_dgv.RowValidating
            If Not m_rowDirty OrElse e.RowIndex < 0 OrElse e.RowIndex >= ListRowCount Then Return
            Dim args As New ValidateRowEventArgs(e.RowIndex, GetRow(e.RowIndex))
            RaiseEvent ValidateRow(Me, args)
            If args.Valid Then Return
            If MessageBox.Show(args.ErrorText & vbCrLf & "Do you want to correct the value?", "Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                e.Cancel = True
            Else
                m_dgv.CancelEdit()
                Dim drv As DataRowView = TryCast(GetRow(e.RowIndex), DataRowView)
                If drv IsNot Nothing AndAlso drv.IsEdit Then drv.CancelEdit()
                m_rowDirty = False
            End If
        End Sub

        Private Sub m_dgv_RowValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles m_dgv.RowValidated
            If Not m_rowDirty Then Return
            m_rowDirty = False
            If e.RowIndex >= 0 AndAlso e.RowIndex < ListRowCount Then RaiseEvent RowUpdated(Me, New RowObjectEventArgs(e.RowIndex, GetRow(e.RowIndex)))
        End Sub

        Private Sub m_dgv_UserDeletingRow(ByVal sender As Object, ByVal e As DataGridViewRowCancelEventArgs) Handles m_dgv.UserDeletingRow
            Dim args As New RowDeletingEventArgs(e.Row.Index, e.Row.DataBoundItem)
            RaiseEvent RowDeleting(Me, args)
            e.Cancel = args.Cancel
            m_deletingRow = If(args.Cancel, Nothing, e.Row.DataBoundItem)
        End Sub

        Private Sub m_dgv_UserDeletedRow(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) Handles m_dgv.UserDeletedRow
            RaiseEvent RowDeleted(Me, New RowDeletedEventArgs(e.Row.Index, m_deletingRow))
            m_deletingRow = Nothing
            m_footer.Invalidate()
        End Sub

        Private Sub m_dgv_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles m_dgv.ColumnWidthChanged
            LayoutFilterRow()
            m_footer.Invalidate()
            Dim c As GridColumn = TryCast(e.Column.Tag, GridColumn)
            If m_syncing OrElse c Is Nothing Then Return
            c.TakeWidth(e.Column.Width)
            RaiseEvent ColumnWidthChanged(Me, New ColumnEventArgs(c))
        End Sub

        Private Sub m_dgv_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles m_dgv.ColumnDisplayIndexChanged
            If m_syncing OrElse m_positionPending OrElse Not m_dgv.IsHandleCreated Then Return
            m_positionPending = True
            m_dgv.BeginInvoke(New MethodInvoker(AddressOf TakeColumnPositions))
        End Sub

        ''' <summary>After the user moved a column: the columns' VisibleIndex follow the DataGridView, then ColumnPositionChanged.</summary>
        Private Sub TakeColumnPositions()
            m_positionPending = False
            For Each c As GridColumn In Columns
                If c.DgvColumn IsNot Nothing Then c.Order = c.DgvColumn.DisplayIndex
            Next
            LayoutFilterRow()
            m_footer.Invalidate()
            RaiseEvent ColumnPositionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub m_dgv_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles m_dgv.Scroll
            If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
                LayoutFilterRow()
                m_footer.Invalidate()
            End If
        End Sub

        Private Sub m_dgv_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.SizeChanged
            FitColumns()
            LayoutFilterRow()
            m_footer.Invalidate()
        End Sub

        Private Sub m_dgv_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles m_dgv.DataBindingComplete
            FitColumns()
            LayoutFilterRow()
            m_footer.Invalidate()
            If e.ListChangedType = ListChangedType.Reset AndAlso IsValidRowHandle(m_focused) AndAlso m_dgv.CurrentCell IsNot Nothing AndAlso m_dgv.CurrentCell.RowIndex <> m_focused AndAlso m_dgv.Focused = False Then
                FocusCell(m_focused, FocusedColumn)
            End If
            CheckFocusChanged()
        End Sub

        Private Sub m_dgv_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles m_dgv.DataError
            e.ThrowException = False
            If e.Context And DataGridViewDataErrorContexts.Commit AndAlso e.Exception IsNot Nothing Then
                MessageBox.Show(e.Exception.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub

        Private Sub m_dgv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.Click
            RaiseClick(e)
            GridControl?.ForwardClick(e)
        End Sub

        Private Sub m_dgv_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.DoubleClick
            RaiseDoubleClick(e)
            GridControl?.ForwardDoubleClick(e)
        End Sub

        Private Sub m_dgv_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_dgv.MouseDown
            If GridControl Is Nothing Then
                RaiseMouseDown(e)
                Return
            End If
            Dim p As Point = GridControl.PointToClient(m_dgv.PointToScreen(e.Location))
            RaiseMouseDown(New MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta))
            GridControl.ForwardMouse(m_dgv, e, 0)
        End Sub

        Private Sub m_dgv_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_dgv.MouseUp
            GridControl?.ForwardMouse(m_dgv, e, 1)
        End Sub

        Private Sub m_dgv_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_dgv.MouseClick
            GridControl?.ForwardMouse(m_dgv, e, 2)
        End Sub

        Private Sub m_dgv_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles m_dgv.MouseDoubleClick
            GridControl?.ForwardMouse(m_dgv, e, 3)
        End Sub

        Private Sub m_dgv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_dgv.KeyDown
            RaiseKeyDown(e)
            If e.Handled Then Return
            If GridControl IsNot Nothing Then
                GridControl.RaiseProcessGridKey(e)
                If Not e.Handled Then GridControl.ForwardKey(e, True)
            End If
        End Sub

        Private Sub m_dgv_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_dgv.KeyUp
            GridControl?.ForwardKey(e, False)
        End Sub

        Private Sub m_dgv_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles m_dgv.KeyPress
            GridControl?.ForwardKeyPress(e)
        End Sub

        ''' <summary>The view loses focus when focus leaves the grid, not when it moves into a cell editor.</summary>
        Private Sub m_dgv_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles m_dgv.Leave
            RaiseLostFocus(e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso m_host IsNot Nothing Then
                Detach()
                m_host.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
