' Stands in for the DevExpress LookUpEdit and GridLookUpEdit: the edit box shows the DisplayMember of the row whose
' ValueMember equals EditValue; the drop-down is a DataGridView of the DataSource rows, filtered by the typed text.
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>A column of the look-up drop-down.</summary>
    Friend Class PopupColumn
        Public FieldName As String
        Public Caption As String
        Public Width As Integer
        Public Info As LookUpColumnInfo

        Public Sub New(ByVal fieldName As String, ByVal caption As String, ByVal width As Integer)
            Me.FieldName = fieldName
            Me.Caption = caption
            Me.Width = width
        End Sub
    End Class

    Public Class LookUpEditBase
        Inherits PopupBaseEdit

        Private WithEvents m_grid As DataGridView
        Private m_rows As New List(Of Object)
        Private m_cols As New List(Of PopupColumn)
        Private m_filter As String = ""
        Private m_selIndex As Integer = -1

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemLookUpEditBase()
        End Function

        Private ReadOnly Property LookUp As RepositoryItemLookUpEditBase
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemLookUpEditBase)
            End Get
        End Property

        ''' <summary>The data-source row of the current EditValue (a DataRowView for a DataTable), or Nothing.</summary>
        Public Function GetSelectedDataRow() As Object
            Return LookUp.GetRowByKeyValue(EditValue)
        End Function

        Friend Overridable Function GetPopupColumns() As List(Of PopupColumn)
            Dim l As New List(Of PopupColumn)
            If LookUp.DisplayField <> "" Then l.Add(New PopupColumn(LookUp.DisplayField, LookUp.DisplayField, 0))
            Return l
        End Function

        Protected Overridable ReadOnly Property ShowColumnHeaders As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overrides Function GetPopupControl() As Control
            If m_grid Is Nothing Then
                m_grid = New DataGridView()
                m_grid.ReadOnly = True
                m_grid.AllowUserToAddRows = False
                m_grid.AllowUserToDeleteRows = False
                m_grid.AllowUserToResizeRows = False
                m_grid.RowHeadersVisible = False
                m_grid.MultiSelect = False
                m_grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                m_grid.BackgroundColor = SystemColors.Window
                m_grid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                m_grid.Size = New Size(Math.Max(Width, 250), 200)
            End If
            FillGrid()
            Dim w As Integer = 0
            Dim ri As RepositoryItemLookUpEdit = TryCast(MyBase.Properties, RepositoryItemLookUpEdit)
            If ri IsNot Nothing AndAlso ri.PopupWidth > 0 Then w = ri.PopupWidth
            m_grid.Size = New Size(Math.Max(Width, If(w > 0, w, m_grid.Width)), m_grid.Height)
            Return m_grid
        End Function

        ''' <summary>Fills the drop-down with the rows that match the typed text.</summary>
        Private Sub FillGrid()
            If m_grid Is Nothing Then Return
            m_cols = GetPopupColumns()
            m_grid.Columns.Clear()
            m_grid.ColumnHeadersVisible = ShowColumnHeaders
            For Each pc As PopupColumn In m_cols
                Dim i As Integer = m_grid.Columns.Add(pc.FieldName, pc.Caption)
                If pc.Width > 0 Then m_grid.Columns(i).Width = pc.Width
                m_grid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            If m_cols.Count > 0 Then m_grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            MyBase.Properties.Appearance.ApplyTo(m_grid.DefaultCellStyle)
            m_rows.Clear()
            m_grid.Rows.Clear()
            Dim startsWith As Boolean = LookUp.PopupFilterMode <> PopupFilterMode.Contains
            Dim selIndex As Integer = -1
            For Each row As Object In SortedRows()
                Dim cells(m_cols.Count - 1) As Object
                ' Typed text is searched in the display field (shown or not), else in the shown columns.
                Dim match As Boolean = (m_filter = "")
                If Not match AndAlso LookUp.DisplayField <> "" Then match = ListSource.TextMatches(ListSource.GetFieldValue(row, LookUp.DisplayField), m_filter, startsWith)
                For c As Integer = 0 To m_cols.Count - 1
                    Dim v As Object = ListSource.GetFieldValue(row, m_cols(c).FieldName)
                    cells(c) = If(v Is Nothing OrElse IsDBNull(v), "", v.ToString())
                    If Not match AndAlso LookUp.DisplayField = "" AndAlso ListSource.TextMatches(v, m_filter, startsWith) Then match = True
                Next
                If Not match Then Continue For
                m_rows.Add(row)
                m_grid.Rows.Add(cells)
                If selIndex < 0 AndAlso ListSource.SameValue(ListSource.GetFieldValue(row, LookUp.ValueMember), EditValue) Then selIndex = m_rows.Count - 1
            Next
            m_selIndex = If(m_rows.Count > 0, Math.Max(0, selIndex), -1)
            MarkCurrentRow()
        End Sub

        Private Sub MarkCurrentRow()
            If m_grid Is Nothing OrElse m_selIndex < 0 OrElse m_selIndex >= m_grid.Rows.Count OrElse m_grid.Columns.Count = 0 Then Return
            m_grid.CurrentCell = m_grid.Rows(m_selIndex).Cells(0)
            m_grid.Rows(m_selIndex).Selected = True
        End Sub

        Protected Overrides Sub OnPopupShown()
            MarkCurrentRow()
        End Sub

        ''' <summary>The data-source rows, ordered by a look-up column's SortOrder when one is set.</summary>
        Private Function SortedRows() As IList
            Dim rows As IList = LookUp.GetRows()
            Dim sortCol As PopupColumn = Nothing
            For Each pc As PopupColumn In m_cols
                If pc.Info IsNot Nothing AndAlso pc.Info.SortOrder <> DevExpress.Data.ColumnSortOrder.None Then sortCol = pc : Exit For
            Next
            If sortCol Is Nothing Then Return rows
            Dim l As New List(Of Object)
            For Each r As Object In rows
                l.Add(r)
            Next
            Dim desc As Boolean = sortCol.Info.SortOrder = DevExpress.Data.ColumnSortOrder.Descending
            l.Sort(Function(a As Object, b As Object)
                       Dim r As Integer = Comparer.Default.Compare(NullToNothing(ListSource.GetFieldValue(a, sortCol.FieldName)), NullToNothing(ListSource.GetFieldValue(b, sortCol.FieldName)))
                       Return If(desc, -r, r)
                   End Function)
            Return l
        End Function

        Private Shared Function NullToNothing(ByVal v As Object) As Object
            If IsDBNull(v) Then Return Nothing
            Return v
        End Function

        Private Sub m_grid_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles m_grid.CellFormatting
            Dim ri As RepositoryItemLookUpEdit = TryCast(MyBase.Properties, RepositoryItemLookUpEdit)
            If ri Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= m_cols.Count Then Return
            Dim ap As AppearanceObject = ri.RaiseCustomDrawCell(Me, m_cols(e.ColumnIndex).Info, e.Value, CStr(If(e.Value, "")),
                                                                m_grid.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False))
            If ap IsNot Nothing Then ap.ApplyTo(e.CellStyle)
        End Sub

        Private Sub m_grid_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles m_grid.CellMouseClick
            If e.RowIndex >= 0 Then SelectRow(e.RowIndex)
        End Sub

        Private Sub m_grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_grid.KeyDown
            If e.KeyCode = Keys.Enter AndAlso m_grid.CurrentRow IsNot Nothing Then
                SelectRow(m_grid.CurrentRow.Index)
                e.Handled = True
            End If
        End Sub

        ''' <summary>Takes the key of a drop-down row as the value and closes the drop-down.</summary>
        Private Sub SelectRow(ByVal index As Integer)
            If index < 0 OrElse index >= m_rows.Count Then Return
            m_filter = ""
            EditValue = ListSource.GetFieldValue(m_rows(index), LookUp.ValueMember)
            ClosePopup()
            UpdateDisplay()
        End Sub

        Public Overrides Sub ShowPopup()
            m_filter = ""
            MyBase.ShowPopup()
        End Sub

        Protected Overrides Sub OnTextTyped(ByVal text As String)
            m_filter = text
            Dim ri As RepositoryItemPopupBaseAutoSearchEdit = LookUp
            If IsPopupOpen Then
                FillGrid()
                KeepTextFocus()
            ElseIf ri.ImmediatePopup AndAlso text <> "" Then
                MyBase.ShowPopup()
                KeepTextFocus()
            End If
        End Sub

        Protected Overrides Sub OnEditorKeyDown(ByVal e As KeyEventArgs)
            If IsPopupOpen AndAlso m_grid IsNot Nothing AndAlso m_rows.Count > 0 Then
                Dim cur As Integer = If(m_grid.CurrentRow Is Nothing, -1, m_grid.CurrentRow.Index)
                If e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Up Then
                    cur = If(e.KeyCode = Keys.Down, Math.Min(m_rows.Count - 1, cur + 1), Math.Max(0, cur - 1))
                    m_grid.CurrentCell = m_grid.Rows(cur).Cells(0)
                    e.Handled = True
                    Return
                ElseIf e.KeyCode = Keys.Enter AndAlso cur >= 0 Then
                    SelectRow(cur)
                    e.Handled = True
                    Return
                End If
            ElseIf e.KeyCode = Keys.Down AndAlso Not IsPopupOpen Then
                ShowPopup()
                e.Handled = True
                Return
            End If
            MyBase.OnEditorKeyDown(e)
        End Sub

        ''' <summary>Leaving the box: typed text becomes the key of the row it names, a new value, or is dropped.</summary>
        Public Overrides Function DoValidate() As Boolean
            If m_text Is Nothing Then Return True
            Dim text As String = m_text.Text
            m_filter = ""
            If text = LookUp.GetDisplayText(EditValue) Then Return True
            If text = "" Then
                If EditValue Is Nothing OrElse IsDBNull(EditValue) Then
                    UpdateDisplay()
                    Return True
                End If
                Return SetEditValue(Nothing)
            End If
            Dim key As Object = LookUp.GetKeyValueByDisplayText(text)
            If key IsNot Nothing Then Return SetEditValue(key)
            If LookUp.RaiseProcessNewValue(Me, text) Then
                key = LookUp.GetKeyValueByDisplayText(text)
                Return SetEditValue(If(key, text))
            End If
            If LookUp.AcceptsText Then Return SetEditValue(text)
            UpdateDisplay()
            Return False
        End Function

        ''' <summary>Setting the text chooses the row it names (or keeps the text as the value where that is allowed).</summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then
                    EditValue = Nothing
                    Return
                End If
                Dim key As Object = LookUp.GetKeyValueByDisplayText(value)
                If key IsNot Nothing Then
                    EditValue = key
                ElseIf LookUp.AcceptsText Then
                    EditValue = value
                End If
            End Set
        End Property

        Protected Overrides Sub UpdateDisplay()
            If m_text IsNot Nothing AndAlso m_text.Focused AndAlso m_filter <> "" Then Return
            If m_text IsNot Nothing Then
                ' The NullText is only shown while the box is not being edited.
                Dim isNull As Boolean = EditValue Is Nothing OrElse IsDBNull(EditValue)
                Dim t As String = If(isNull AndAlso m_text.Focused, "", LookUp.GetDisplayText(EditValue))
                If m_text.Text <> t Then
                    SetTextSilently(t)
                End If
                Return
            End If
            MyBase.UpdateDisplay()
        End Sub
    End Class

    ''' <summary>Look-up editor whose drop-down shows Properties.Columns.</summary>
    Public Class LookUpEdit
        Inherits LookUpEditBase

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemLookUpEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemLookUpEdit)
            End Get
        End Property

        Protected Overrides ReadOnly Property ShowColumnHeaders As Boolean
            Get
                Return Properties.ShowHeader
            End Get
        End Property

        Friend Overrides Function GetPopupColumns() As List(Of PopupColumn)
            Dim l As New List(Of PopupColumn)
            For Each ci As LookUpColumnInfo In Properties.Columns
                If Not ci.Visible Then Continue For
                Dim pc As New PopupColumn(ci.FieldName, If(ci.Caption <> "", ci.Caption, ci.FieldName), 0)
                pc.Info = ci
                l.Add(pc)
            Next
            If l.Count = 0 Then Return MyBase.GetPopupColumns()
            Return l
        End Function
    End Class

    ''' <summary>Look-up editor whose drop-down shows the visible columns of Properties.View.</summary>
    Public Class GridLookUpEdit
        Inherits LookUpEditBase

        Protected Overrides Function CreateRepositoryItem() As RepositoryItem
            Return New RepositoryItemGridLookUpEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemGridLookUpEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemGridLookUpEdit)
            End Get
        End Property

        Friend Overrides Function GetPopupColumns() As List(Of PopupColumn)
            Dim l As List(Of PopupColumn) = GridLookUpViewHelper.GetColumns(Properties)
            If l.Count = 0 Then
                For Each f As String In ListSource.GetFieldNames(Properties.DataSource)
                    l.Add(New PopupColumn(f, f, 0))
                Next
            End If
            Return l
        End Function
    End Class

End Namespace
