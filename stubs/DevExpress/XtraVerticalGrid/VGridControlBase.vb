' Stands in for DevExpress XtraVerticalGrid (VGridControlBase): the rows shown as a two-column DataGridView (caption, value);
' each value cell takes the cell type of its row's repository item, and an edit is written back through the grid's data.
Imports System.Xml.Linq
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid.Events
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraVerticalGrid

    Public Enum PropertySort
        NoSort
        Alphabetical
        Categorized
    End Enum

    Public Enum ShowButtonModeEnum
        [Default]
        ShowAlways
        ShowForFocusedCell
        ShowForFocusedRecord
        ShowForFocusedRow
        ShowOnlyInEditor
    End Enum

    Public Enum LayoutViewStyle
        BandsView
        SingleRecordView
        MultiRecordView
    End Enum

    Public Class VGridOptionsBehavior
        Public Property PropertySort As PropertySort = PropertySort.Alphabetical
    End Class

    Public Class VGridOptionsView
        Public Property MinRowAutoHeight As Integer
    End Class

    Public Class VGridAppearanceCollection
        Public ReadOnly Property RowHeaderPanel As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Category As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property CategoryExpandButton As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property ExpandButton As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property FocusedRow As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property FocusedCell As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property FocusedRecord As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property HideSelectionRow As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property RecordValue As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Empty As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property HorzLine As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property VertLine As New DevExpress.Utils.AppearanceObject
    End Class

    Public MustInherit Class VGridControlBase
        Inherits UserControl
        Implements System.ComponentModel.ISupportInitialize

        Protected ReadOnly Grid As New DataGridView()
        Private _pending As Boolean
        Private _filling As Boolean
        ' An edit being posted (Grid_CellValueChanged): PostEditor and CloseEditor have nothing more to post.
        Private _posting As Boolean
        Private _topRow As Integer = -1
        Private _lastFocused As BaseRow

        Public Event CellValueChanged As CellValueChangedEventHandler
        Public Event CellValueChanging As CellValueChangedEventHandler
        Public Event FocusedRowChanged As FocusedRowChangedEventHandler

        Public ReadOnly Property Rows As VGridRows
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property Appearance As New VGridAppearanceCollection
        Public ReadOnly Property OptionsBehavior As New VGridOptionsBehavior
        Public ReadOnly Property OptionsView As New VGridOptionsView
        Public Property ShowButtonMode As ShowButtonModeEnum

        Public Sub New()
            Rows = New VGridRows(Me, Nothing)
            With Grid
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = False
                .BackgroundColor = SystemColors.Window
                .EditMode = DataGridViewEditMode.EditOnEnter
                .Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "caption", .ReadOnly = True, .Width = 150, .SortMode = DataGridViewColumnSortMode.NotSortable})
                .Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "value", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .SortMode = DataGridViewColumnSortMode.NotSortable})
                .Columns(0).DefaultCellStyle.BackColor = SystemColors.Control
            End With
            Controls.Add(Grid)
            AddHandler Grid.CellValueChanged, AddressOf Grid_CellValueChanged
            AddHandler Grid.CurrentCellDirtyStateChanged, AddressOf Grid_DirtyStateChanged
            ' Mono ticks a check box (its edited value) without marking the cell dirty: the tick is taken at once.
            AddHandler Grid.CellContentClick, Sub(s, e) BeginInvoke(New MethodInvoker(AddressOf CommitCheck))
            AddHandler Grid.CellClick, AddressOf Grid_CellClick
            AddHandler Grid.CellDoubleClick, AddressOf Grid_CellDoubleClick
            AddHandler Grid.CurrentCellChanged, AddressOf Grid_CurrentCellChanged
            AddHandler Grid.DataError, Sub(s, e) e.ThrowException = False
            AddHandler Grid.Leave, Sub(s, e) OnLostFocus(EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            LayoutChanged()
        End Sub

        ''' <summary>Reads the value of a cell from the grid's data.</summary>
        Protected MustOverride Function ReadValue(props As RowProperties) As Object
        ''' <summary>Writes the value of a cell to the grid's data.</summary>
        Protected MustOverride Sub WriteValue(props As RowProperties, value As Object)
        ''' <summary>Whether the data can take a value for this cell.</summary>
        Protected Overridable Function CanWrite(props As RowProperties) As Boolean
            Return True
        End Function
        ''' <summary>The type of the cell's value, for converting the text typed in.</summary>
        Protected Overridable Function ValueType(props As RowProperties) As Type
            Return Nothing
        End Function

        Public Property RowHeaderWidth As Integer
            Get
                Return Grid.Columns(0).Width
            End Get
            Set(value As Integer)
                Grid.Columns(0).Width = Math.Max(10, value)
            End Set
        End Property

        Public Property TopVisibleRowIndex As Integer
            Get
                If _topRow >= 0 Then Return _topRow
                Return Math.Max(0, Grid.FirstDisplayedScrollingRowIndex)
            End Get
            Set(value As Integer)
                _topRow = value
                ApplyTopRow()
            End Set
        End Property

        Private Sub ApplyTopRow()
            If _topRow < 0 OrElse _pending Then Return
            Try
                If _topRow < Grid.Rows.Count Then Grid.FirstDisplayedScrollingRowIndex = _topRow
            Catch ex As InvalidOperationException
            End Try
            _topRow = -1
        End Sub

        Public ReadOnly Property FocusedRow As BaseRow
            Get
                If Grid.CurrentRow Is Nothing Then Return Nothing
                Return RowOf(Grid.CurrentRow)
            End Get
        End Property

        Private Shared Function RowOf(r As DataGridViewRow) As BaseRow
            If TypeOf r.Tag Is RowProperties Then Return CType(r.Tag, RowProperties).Row
            Return TryCast(r.Tag, BaseRow)
        End Function

        ''' <summary>Moves the row in front of dest (before = True) or makes it the last child of dest (without dest: a top row).
        ''' Nothing happens when either row is not in this grid or dest lies inside the moved row.</summary>
        Public Sub MoveRow(source As BaseRow, dest As BaseRow, before As Boolean)
            If source Is Nothing OrElse source Is dest OrElse source.Grid IsNot Me Then Return
            If dest Is Nothing Then
                Rows.Add(source)
                Return
            End If
            If dest.Grid IsNot Me Then Return
            Dim p As BaseRow = dest
            While p IsNot Nothing
                If p Is source Then Return
                p = p.ParentRow
            End While
            If before Then
                If source.Owner IsNot Nothing Then source.Owner.Detach(source)
                dest.Owner.InsertRow(dest.Owner.IndexOf(dest), source)
            Else
                dest.ChildRows.Add(source)
            End If
        End Sub

        Public Sub SetCellValue(row As BaseRow, recordIndex As Integer, value As Object)
            SetCellValue(row.Properties, recordIndex, value)
        End Sub

        Public Sub SetCellValue(props As RowProperties, recordIndex As Integer, value As Object)
            If props Is Nothing Then Return
            WriteValue(props, value)
            RefreshValues()
        End Sub

        Public Function GetCellValue(row As BaseRow, recordIndex As Integer) As Object
            If row Is Nothing Then Return Nothing
            Return ReadValue(row.Properties)
        End Function

        Public Sub CloseEditor()
            If _posting Then Return
            Grid.EndEdit()
        End Sub

        ''' <summary>Posts the editor's value; inside CellValueChanging/CellValueChanged the value is already posted, so nothing is
        ''' raised again (as DevExpress, whose editor is then no longer modified).</summary>
        Public Sub PostEditor()
            If _posting Then Return
            Grid.EndEdit()
        End Sub

        Public Overrides Sub Refresh()
            RefreshValues()
            MyBase.Refresh()
        End Sub

        ''' <summary>Rows, captions or editors changed: the view is rebuilt once the current work is done.</summary>
        Friend Sub LayoutChanged()
            If _pending Then Return
            _pending = True
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf BuildView))
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            BuildView()
        End Sub

        ''' <summary>One grid line per shown category row and per cell of a shown editor row; children only under expanded rows.</summary>
        Protected Sub BuildView()
            _pending = False
            Grid.EndEdit()
            Dim top As Integer = Math.Max(0, Grid.FirstDisplayedScrollingRowIndex)
            Dim current As Object = If(Grid.CurrentRow Is Nothing, Nothing, Grid.CurrentRow.Tag)
            _filling = True
            Grid.Rows.Clear()
            AddLines(Rows, 0)
            For Each line As DataGridViewRow In Grid.Rows
                Try
                    If current IsNot Nothing AndAlso line.Tag Is current Then Grid.CurrentCell = line.Cells(0)
                Catch ex As InvalidOperationException
                End Try
            Next
            _filling = False
            RefreshValues()
            If _topRow < 0 AndAlso top < Grid.Rows.Count Then _topRow = top
            ApplyTopRow()
        End Sub

        Private Sub AddLines(list As VGridRows, level As Integer)
            For Each r As BaseRow In list
                If Not r.Visible Then Continue For
                If TypeOf r Is CategoryRow Then
                    Dim i As Integer = Grid.Rows.Add()
                    Dim line As DataGridViewRow = Grid.Rows(i)
                    line.Tag = r
                    line.Cells(0).Value = New String(" "c, level * 3) & If(r.Expanded, "▾ ", "▸ ") & r.Properties.Caption
                    line.Cells(1).ReadOnly = True
                    line.DefaultCellStyle.BackColor = SystemColors.ControlLight
                    line.DefaultCellStyle.Font = New Font(Grid.Font, FontStyle.Bold)
                    r.Appearance.ApplyTo(line.DefaultCellStyle)
                Else
                    For Each p As RowProperties In r.CellsProperties
                        AddCellLine(r, p, level)
                    Next
                End If
                If r.Expanded Then AddLines(r.ChildRows, level + 1)
            Next
        End Sub

        Private Sub AddCellLine(r As BaseRow, p As RowProperties, level As Integer)
            Dim i As Integer = Grid.Rows.Add()
            Dim line As DataGridViewRow = Grid.Rows(i)
            line.Tag = p
            Dim caption As String = If(p.Caption, "")
            line.Cells(0).Value = New String(" "c, level * 3 + 2) & If(caption <> "", caption, p.FieldName)
            Dim cell As DataGridViewCell = MakeCell(p)
            If cell IsNot Nothing Then line.Cells(1) = cell
            If TypeOf line.Cells(1) Is DataGridViewImageCell Then line.Cells(1).Style.NullValue = Nothing
            line.Cells(1).ReadOnly = p.ReadOnly OrElse Not CanWrite(p) OrElse (p.RowEdit IsNot Nothing AndAlso (p.RowEdit.ReadOnly OrElse Not p.RowEdit.Enabled))
            Dim fmt As String = p.Format.ToCellFormat()
            If fmt <> "" Then line.Cells(1).Style.Format = fmt
            r.Appearance.ApplyTo(line.DefaultCellStyle)
            Dim h As Integer = If(r.Height > 0, r.Height, Math.Max(OptionsView.MinRowAutoHeight, 22 * caption.Split(ChrW(10)).Length))
            line.Height = Math.Max(h, 20)
            If caption.Contains(ChrW(10)) Then line.Cells(0).Style.WrapMode = DataGridViewTriState.True
        End Sub

        ''' <summary>The cell kind of the row's editor; without one, a check box for a Boolean and a picture for an image.</summary>
        Private Function MakeCell(p As RowProperties) As DataGridViewCell
            If p.RowEdit IsNot Nothing Then
                Dim col As DataGridViewColumn = p.RowEdit.CreateColumn()
                Dim cell As DataGridViewCell = CType(col.CellTemplate.Clone(), DataGridViewCell)
                cell.Style.ApplyStyle(col.DefaultCellStyle)
                Return cell
            End If
            Dim t As Type = ValueType(p)
            If t Is GetType(Boolean) Then Return New DataGridViewCheckBoxCell()
            If t IsNot Nothing AndAlso GetType(Image).IsAssignableFrom(t) Then Return New DataGridViewImageCell() With {.ImageLayout = DataGridViewImageCellLayout.Zoom}
            Return Nothing
        End Function

        ''' <summary>Puts the current data values into the value cells.</summary>
        Protected Sub RefreshValues()
            If _pending Then Return
            _filling = True
            For Each line As DataGridViewRow In Grid.Rows
                Dim p As RowProperties = TryCast(line.Tag, RowProperties)
                If p Is Nothing Then Continue For
                Dim v As Object = Nothing
                Try
                    v = ReadValue(p)
                Catch ex As Exception
                End Try
                Dim cell As DataGridViewCell = line.Cells(1)
                If TypeOf cell Is DataGridViewComboBoxCell Then
                    Dim cbo As DataGridViewComboBoxCell = CType(cell, DataGridViewComboBoxCell)
                    If cbo.DataSource Is Nothing AndAlso v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso Not cbo.Items.Contains(v) Then cbo.Items.Add(v)
                ElseIf TypeOf cell Is DataGridViewCheckBoxCell Then
                    v = (v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso CBool(v))
                ElseIf TypeOf cell Is DataGridViewImageCell Then
                    If TypeOf v Is String Then v = Nothing
                ElseIf TypeOf cell Is DataGridViewButtonCell Then
                    Continue For
                End If
                If Not Object.Equals(cell.Value, v) Then cell.Value = v
            Next
            _filling = False
        End Sub

        Private Sub Grid_DirtyStateChanged(sender As Object, e As EventArgs)
            If Grid.IsCurrentCellDirty AndAlso (TypeOf Grid.CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf Grid.CurrentCell Is DataGridViewComboBoxCell) Then
                Grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        Private Sub CommitCheck()
            Dim c As DataGridViewCheckBoxCell = TryCast(Grid.CurrentCell, DataGridViewCheckBoxCell)
            If c Is Nothing OrElse c.ReadOnly Then Return
            Dim v As Boolean = CBool(c.EditedFormattedValue)
            If Not Object.Equals(c.Value, v) Then c.Value = v
        End Sub

        ''' <summary>An edit of a value cell: the editor's events, CellValueChanging, the write to the data, CellValueChanged.</summary>
        Private Sub Grid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If _filling OrElse e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Return
            Dim p As RowProperties = TryCast(Grid.Rows(e.RowIndex).Tag, RowProperties)
            If p Is Nothing Then Return
            Dim newValue As Object = Grid.Rows(e.RowIndex).Cells(1).Value
            Dim oldValue As Object = Nothing
            Try
                oldValue = ReadValue(p)
            Catch ex As Exception
            End Try
            ' Mono reports a tick taken by CommitCheck twice; an unchanged value is no edit.
            If TypeOf Grid.Rows(e.RowIndex).Cells(1) Is DataGridViewCheckBoxCell AndAlso Object.Equals(oldValue, newValue) Then Return
            If p.RowEdit IsNot Nothing Then
                Dim ed As DevExpress.XtraEditors.BaseEdit = p.RowEdit.NotifyEdited(oldValue, newValue)
                If ed IsNot Nothing AndAlso Not Object.Equals(ed.EditValue, newValue) AndAlso Object.Equals(ed.EditValue, oldValue) Then
                    BeginInvoke(New MethodInvoker(AddressOf RefreshValues))
                    Return
                End If
            End If
            Dim args As New CellValueChangedEventArgs(p.Row, 0, newValue)
            _posting = True
            Try
                RaiseEvent CellValueChanging(Me, args)
                Try
                    WriteValue(p, Convert(newValue, ValueType(p)))
                Catch ex As Exception
                End Try
                RaiseEvent CellValueChanged(Me, args)
            Finally
                _posting = False
            End Try
            BeginInvoke(New MethodInvoker(AddressOf RefreshValues))
        End Sub

        Private Shared Function Convert(value As Object, t As Type) As Object
            If t Is Nothing OrElse value Is Nothing OrElse IsDBNull(value) Then Return value
            If t.IsInstanceOfType(value) Then Return value
            If TypeOf value Is String AndAlso CStr(value) = "" AndAlso t.IsValueType Then Return Activator.CreateInstance(t)
            Return CTypeDynamic(value, t)
        End Function

        ''' <summary>Clicking a category line opens or closes it; clicking a picture shows its context buttons.</summary>
        Private Sub Grid_CellClick(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 Then Return
            Dim line As DataGridViewRow = Grid.Rows(e.RowIndex)
            If TypeOf line.Tag Is CategoryRow Then
                Dim r As CategoryRow = CType(line.Tag, CategoryRow)
                r.Expanded = Not r.Expanded
                Return
            End If
            Dim p As RowProperties = TryCast(line.Tag, RowProperties)
            If p Is Nothing OrElse e.ColumnIndex <> 1 Then Return
            If TypeOf p.RowEdit Is RepositoryItemPictureEdit Then
                Dim pic As RepositoryItemPictureEdit = CType(p.RowEdit, RepositoryItemPictureEdit)
                Dim menu As New ContextMenuStrip()
                For Each ci As Object In pic.ContextButtons
                    Dim item As Object = ci
                    Dim text As String = If(String.IsNullOrEmpty(CStr(item.ToolTip)), CStr(item.Name), CStr(item.ToolTip))
                    AddHandler menu.Items.Add(text).Click, Sub(s2, e2) pic.RaiseContextButtonClick(Me, item)
                Next
                If menu.Items.Count > 0 Then menu.Show(Grid, Grid.PointToClient(Cursor.Position))
            ElseIf TypeOf p.RowEdit Is RepositoryItemButtonEdit AndAlso TypeOf line.Cells(1) Is DataGridViewButtonCell Then
                Dim bri As RepositoryItemButtonEdit = CType(p.RowEdit, RepositoryItemButtonEdit)
                If bri.Buttons.Count > 0 Then bri.RaiseButtonClick(Me, bri.Buttons(0))
            End If
        End Sub

        ''' <summary>A double click on a button editor's text presses its first button.</summary>
        Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Return
            Dim p As RowProperties = TryCast(Grid.Rows(e.RowIndex).Tag, RowProperties)
            If p Is Nothing OrElse Not TypeOf p.RowEdit Is RepositoryItemButtonEdit OrElse TypeOf p.RowEdit Is RepositoryItemSpinEdit Then Return
            Dim bri As RepositoryItemButtonEdit = CType(p.RowEdit, RepositoryItemButtonEdit)
            If bri.Buttons.Count > 0 Then bri.RaiseButtonClick(Me, bri.Buttons(0))
        End Sub

        Private Sub Grid_CurrentCellChanged(sender As Object, e As EventArgs)
            If _filling Then Return
            Dim r As BaseRow = FocusedRow
            If r Is _lastFocused Then Return
            Dim old As BaseRow = _lastFocused
            _lastFocused = r
            RaiseEvent FocusedRowChanged(Me, New FocusedRowChangedEventArgs(r, old))
        End Sub

        Public Sub SaveLayoutToXml(path As String)
            LayoutDocument().Save(path)
        End Sub

        Public Sub SaveLayoutToStream(stream As IO.Stream)
            LayoutDocument().Save(stream)
        End Sub

        Public Sub RestoreLayoutFromXml(path As String)
            RestoreLayout(XDocument.Load(path))
        End Sub

        Public Sub RestoreLayoutFromStream(stream As IO.Stream)
            RestoreLayout(XDocument.Load(stream))
        End Sub

        ''' <summary>The row tree: name, kind, caption, parent, shown, opened and height of each row, in order.</summary>
        Private Function LayoutDocument() As XDocument
            Dim root As New XElement("layout", New XAttribute("headerWidth", RowHeaderWidth))
            AddLayout(root, Rows, "")
            Return New XDocument(root)
        End Function

        Private Shared Sub AddLayout(root As XElement, list As VGridRows, parent As String)
            For Each r As BaseRow In list
                root.Add(New XElement("row", New XAttribute("name", r.Name), New XAttribute("category", TypeOf r Is CategoryRow),
                                      New XAttribute("caption", If(r.Properties.Caption, "")), New XAttribute("parent", parent),
                                      New XAttribute("visible", r.Visible), New XAttribute("expanded", r.Expanded), New XAttribute("height", r.Height)))
                AddLayout(root, r.ChildRows, r.Name)
            Next
        End Sub

        ''' <summary>Puts the named rows back under their saved parents in the saved order; saved categories missing here are made.</summary>
        Private Sub RestoreLayout(doc As XDocument)
            Dim w As XAttribute = doc.Root.Attribute("headerWidth")
            If w IsNot Nothing Then RowHeaderWidth = CInt(w.Value)
            For Each el As XElement In doc.Root.Elements("row")
                Dim name As String = el.Attribute("name").Value
                If name = "" Then Continue For
                Dim r As BaseRow = Rows(name)
                If r Is Nothing Then
                    If Not CBool(el.Attribute("category").Value) Then Continue For
                    r = New CategoryRow(el.Attribute("caption").Value) With {.Name = name}
                End If
                Dim parentName As String = el.Attribute("parent").Value
                Dim target As VGridRows = Rows
                If parentName <> "" Then
                    Dim parent As BaseRow = Rows(parentName)
                    If parent Is Nothing Then Continue For
                    target = parent.ChildRows
                End If
                If r.Owner IsNot Nothing Then r.Owner.Detach(r)
                target.Add(r)
                r.Properties.Caption = el.Attribute("caption").Value
                r.Visible = CBool(el.Attribute("visible").Value)
                r.Expanded = CBool(el.Attribute("expanded").Value)
                r.Height = CInt(el.Attribute("height").Value)
            Next
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraVerticalGrid.Events

    Public Delegate Sub CellValueChangedEventHandler(sender As Object, e As CellValueChangedEventArgs)
    Public Delegate Sub FocusedRowChangedEventHandler(sender As Object, e As FocusedRowChangedEventArgs)

    Public Class CellValueChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As DevExpress.XtraVerticalGrid.Rows.BaseRow
        Public ReadOnly Property RecordIndex As Integer
        Public ReadOnly Property Value As Object
        Public Sub New(row As DevExpress.XtraVerticalGrid.Rows.BaseRow, recordIndex As Integer, value As Object)
            Me.Row = row : Me.RecordIndex = recordIndex : Me.Value = value
        End Sub
    End Class

    Public Class FocusedRowChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As DevExpress.XtraVerticalGrid.Rows.BaseRow
        Public ReadOnly Property OldRow As DevExpress.XtraVerticalGrid.Rows.BaseRow
        Public Sub New(row As DevExpress.XtraVerticalGrid.Rows.BaseRow, oldRow As DevExpress.XtraVerticalGrid.Rows.BaseRow)
            Me.Row = row : Me.OldRow = oldRow
        End Sub
    End Class
End Namespace
