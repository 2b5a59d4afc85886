' Stands in for DevExpress XtraTreeList.TreeList: nodes with one value per column, shown in a WinForms TreeView
' (a node's text is its visible column values), unbound (AppendNode) or bound (DataSource + KeyFieldName/ParentFieldName).
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList

    Public Enum DrawFocusRectStyle
        None
        CellFocus
        RowFocus
        RowFullFocus
    End Enum

    Public Class TreeList
        Inherits UserControl
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly _view As New TreeView()
        Private ReadOnly _find As New TextBox()
        Private _updating As Integer
        Private _nextId As Integer
        Private _dataSource As Object
        Private _keyField As String = ""
        Private _parentField As String = ""
        Private _focusing As Boolean
        Private _focused As TreeListNode

        Public Event FocusedNodeChanged As FocusedNodeChangedEventHandler
        Public Event CellValueChanged As CellValueChangedEventHandler
        Public Event CustomDrawNodeIndicator As CustomDrawNodeIndicatorEventHandler

        Public ReadOnly Property Columns As New TreeListColumnCollection(Me)
        Public ReadOnly Property Nodes As New TreeListNodes(Me, Nothing)
        Public ReadOnly Property OptionsView As New TreeListOptionsView
        Public ReadOnly Property OptionsBehavior As New TreeListOptionsBehavior
        Public ReadOnly Property OptionsFind As New TreeListOptionsFind(Me)
        Public ReadOnly Property OptionsFilter As New TreeListOptionsFilter
        Public ReadOnly Property Appearance As New TreeListAppearanceCollection
        Public Property IndicatorWidth As Integer

        Public Sub New()
            _view.Dock = DockStyle.Fill
            _view.HideSelection = False
            _view.FullRowSelect = True
            _find.Dock = DockStyle.Top
            _find.Visible = False
            Controls.Add(_view)
            Controls.Add(_find)
            AddHandler _view.AfterSelect, AddressOf View_AfterSelect
            AddHandler _view.NodeMouseClick, Sub(s, e) If e.Button = MouseButtons.Right Then _view.SelectedNode = e.Node
            ' A left click focuses the node under it before the tree's click is raised, as the tree list does (Mono's view selects later).
            AddHandler _view.MouseClick, Sub(s, e)
                                             Dim hit As TreeNode = _view.GetNodeAt(e.Location)
                                             If hit IsNot Nothing AndAlso e.Button = MouseButtons.Left Then _view.SelectedNode = hit
                                             OnMouseClick(New MouseEventArgs(e.Button, e.Clicks, e.X + _view.Left, e.Y + _view.Top, e.Delta))
                                         End Sub
            AddHandler _view.NodeMouseDoubleClick, Sub(s, e) If e.Button = MouseButtons.Left Then BeginEditNode(e.Node)
            AddHandler _view.KeyDown, Sub(s, e) If e.KeyCode = Keys.F2 AndAlso _view.SelectedNode IsNot Nothing Then BeginEditNode(_view.SelectedNode)
            AddHandler _find.TextChanged, Sub(s, e) RefreshView()
            AddHandler _view.AfterExpand, Sub(s, e) NodeToggled(e.Node, True)
            AddHandler _view.AfterCollapse, Sub(s, e) NodeToggled(e.Node, False)
        End Sub

        ''' <summary>The user opened or closed a node: it stays so when the tree is shown again.</summary>
        Private Sub NodeToggled(tn As TreeNode, expanded As Boolean)
            If _focusing Then Return
            CType(tn.Tag, TreeListNode).Expanded = expanded
            DrawIndicators()
        End Sub

        Friend Sub ShowFindPanel(show As Boolean)
            _find.Visible = show
        End Sub

        Friend Function NewNodeId() As Integer
            _nextId += 1
            Return _nextId - 1
        End Function

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Sub BeginUnboundLoad()
            BeginUpdate()
        End Sub
        Public Sub EndUnboundLoad()
            EndUpdate()
        End Sub
        Public Sub BeginUpdate()
            _updating += 1
        End Sub
        Public Sub EndUpdate()
            _updating = Math.Max(0, _updating - 1)
            RefreshView()
        End Sub

        ''' <summary>Adds a node with one value per column under the parent node (Nothing: a root node).</summary>
        Public Function AppendNode(nodeData As Object, parentNode As TreeListNode) As TreeListNode
            Dim node As New TreeListNode(NewNodeId(), ToValues(nodeData))
            If parentNode Is Nothing Then Nodes.Add(node) Else parentNode.Nodes.Add(node)
            Return node
        End Function

        ''' <summary>Adds a node under the node with the given id (-1: a root node), as the designer code does.</summary>
        Public Function AppendNode(nodeData As Object, parentNodeId As Integer) As TreeListNode
            Return AppendNode(nodeData, If(parentNodeId < 0, Nothing, FindNodeById(Nodes, parentNodeId)))
        End Function

        Private Shared Function ToValues(nodeData As Object) As Object()
            If TypeOf nodeData Is Object() Then Return CType(CType(nodeData, Object()).Clone(), Object())
            If TypeOf nodeData Is DataRow Then Return CType(nodeData, DataRow).ItemArray
            Return New Object() {nodeData}
        End Function

        Private Shared Function FindNodeById(list As TreeListNodes, id As Integer) As TreeListNode
            For Each n As TreeListNode In list
                If n.Id = id Then Return n
                Dim found As TreeListNode = FindNodeById(n.Nodes, id)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        Public Function FindNodeByFieldValue(fieldName As String, value As Object) As TreeListNode
            Dim col As TreeListColumn = Columns.ColumnByField(fieldName)
            If col Is Nothing Then Return Nothing
            Return FindByValue(Nodes, col.AbsoluteIndex, value)
        End Function

        Private Shared Function FindByValue(list As TreeListNodes, index As Integer, value As Object) As TreeListNode
            For Each n As TreeListNode In list
                If Object.Equals(n.GetValue(index), value) OrElse (n.GetValue(index) IsNot Nothing AndAlso value IsNot Nothing AndAlso n.GetValue(index).ToString() = value.ToString()) Then Return n
                Dim found As TreeListNode = FindByValue(n.Nodes, index, value)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        ''' <summary>The focused node; setting it selects its line and raises FocusedNodeChanged, as a click does.</summary>
        Public Property FocusedNode As TreeListNode
            Get
                Return _focused
            End Get
            Set(value As TreeListNode)
                If value Is _focused Then Return
                _focused = value
                Dim parent As TreeListNode = If(value Is Nothing, Nothing, value.ParentNode)
                While parent IsNot Nothing
                    parent.Expanded = True
                    parent = parent.ParentNode
                End While
                _focusing = True
                _view.SelectedNode = If(value Is Nothing, Nothing, value.View)
                DrawIndicators()
                _focusing = False
                RaiseEvent FocusedNodeChanged(Me, New FocusedNodeChangedEventArgs(value))
            End Set
        End Property

        ''' <summary>The selected nodes: the focused node.</summary>
        Public ReadOnly Property Selection As TreeListMultiSelection
            Get
                Dim sel As New TreeListMultiSelection()
                If FocusedNode IsNot Nothing Then sel.Add(FocusedNode)
                Return sel
            End Get
        End Property

        ''' <summary>Position of the node among the nodes the tree shows (inside expanded parents).</summary>
        Public Function GetVisibleIndexByNode(node As TreeListNode) As Integer
            Dim index As Integer = 0
            If node Is Nothing OrElse node.View Is Nothing Then Return -1
            Dim tn As TreeNode = _view.Nodes.Cast(Of TreeNode)().FirstOrDefault()
            While tn IsNot Nothing
                If tn Is node.View Then Return index
                index += 1
                tn = tn.NextVisibleNode
            End While
            Return -1
        End Function

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                LoadDataSource()
            End Set
        End Property

        Public Property KeyFieldName As String
            Get
                Return _keyField
            End Get
            Set(value As String)
                _keyField = If(value, "")
                LoadDataSource()
            End Set
        End Property

        Public Property ParentFieldName As String
            Get
                Return _parentField
            End Get
            Set(value As String)
                _parentField = If(value, "")
                LoadDataSource()
            End Set
        End Property

        ''' <summary>Bound mode: a column per field of the table, a node per row, placed under the row whose key is its parent key.</summary>
        Private Sub LoadDataSource()
            Dim table As DataTable = Nothing
            If TypeOf _dataSource Is DataTable Then table = CType(_dataSource, DataTable)
            If TypeOf _dataSource Is DataView Then table = CType(_dataSource, DataView).Table
            If table Is Nothing Then Return
            BeginUpdate()
            Nodes.Clear()
            If Columns.Count <> table.Columns.Count Then
                Columns.Clear()
                For Each dc As DataColumn In table.Columns
                    Dim col As TreeListColumn = Columns.Add()
                    col.FieldName = dc.ColumnName
                    col.Caption = dc.ColumnName
                    col.Name = dc.ColumnName
                Next
            End If
            Dim byKey As New Dictionary(Of String, TreeListNode)
            Dim pending As New List(Of TreeListNode)
            For Each row As DataRow In table.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                Dim node As New TreeListNode(NewNodeId(), row.ItemArray) With {.Row = row}
                If _keyField <> "" AndAlso table.Columns.Contains(_keyField) Then byKey(row(_keyField).ToString()) = node
                pending.Add(node)
            Next
            For Each node As TreeListNode In pending
                Dim parent As TreeListNode = Nothing
                If _parentField <> "" AndAlso table.Columns.Contains(_parentField) Then byKey.TryGetValue(node.Row(_parentField).ToString(), parent)
                If parent Is Nothing OrElse parent Is node Then Nodes.Add(node) Else parent.Nodes.Add(node)
            Next
            EndUpdate()
        End Sub

        ''' <summary>Rebuilds the TreeView from the nodes; with find text, only matching nodes and their parents are shown.</summary>
        Friend Sub RefreshView()
            If _updating > 0 Then Return
            If _focused IsNot Nothing AndAlso _focused.TreeList IsNot Me Then _focused = Nothing
            Dim focused As TreeListNode = _focused
            _focusing = True
            _view.BeginUpdate()
            _view.Nodes.Clear()
            AddViews(_view.Nodes, Nodes, _find.Text.Trim())
            If focused IsNot Nothing AndAlso focused.View IsNot Nothing Then _view.SelectedNode = focused.View
            DrawIndicators()
            _view.EndUpdate()
            _focusing = False
        End Sub

        Private Function AddViews(target As TreeNodeCollection, list As TreeListNodes, findText As String) As Boolean
            Dim any As Boolean = False
            For Each n As TreeListNode In list
                n.View = Nothing
                If Not n.Visible Then Continue For
                Dim tn As New TreeNode(NodeText(n)) With {.Tag = n}
                Dim childMatch As Boolean = AddViews(tn.Nodes, n.Nodes, findText)
                If findText = "" OrElse childMatch OrElse NodeText(n).IndexOf(findText, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    If Appearance.Row.Options.UseFont AndAlso Appearance.Row.FontIfSet IsNot Nothing Then tn.NodeFont = Appearance.Row.FontIfSet
                    target.Add(tn)
                    n.View = tn
                    If n.Expanded OrElse (findText <> "" AndAlso childMatch) Then tn.Expand()
                    any = True
                End If
            Next
            Return any
        End Function

        ''' <summary>The indicator text the form gives each shown node (e.g. its number) goes in front of the node's text.</summary>
        Private Sub DrawIndicators()
            Dim tn As TreeNode = If(_view.Nodes.Count > 0, _view.Nodes(0), Nothing)
            While tn IsNot Nothing
                Dim node As TreeListNode = CType(tn.Tag, TreeListNode)
                Dim args As New CustomDrawNodeIndicatorEventArgs(node, New DevExpress.Utils.Drawing.IndicatorObjectInfoArgs())
                RaiseEvent CustomDrawNodeIndicator(Me, args)
                tn.Text = If(args.ObjectArgs.DisplayText = "", "", args.ObjectArgs.DisplayText & ".  ") & NodeText(node)
                tn = tn.NextVisibleNode
            End While
        End Sub

        Friend Function NodeText(n As TreeListNode) As String
            Dim parts As New List(Of String)
            Dim shown = Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList()
            If Columns.Count = 0 Then
                parts.AddRange(n.Values.Select(Function(v) If(v Is Nothing, "", v.ToString())))
            Else
                For Each c In shown
                    parts.Add(n.GetDisplayText(c))
                Next
            End If
            Return String.Join("   |   ", parts.Where(Function(p) p <> ""))
        End Function

        Private Sub View_AfterSelect(sender As Object, e As TreeViewEventArgs)
            If _focusing Then Return
            Dim node As TreeListNode = If(e.Node Is Nothing, Nothing, CType(e.Node.Tag, TreeListNode))
            If node Is _focused Then Return
            _focused = node
            RaiseEvent FocusedNodeChanged(Me, New FocusedNodeChangedEventArgs(node))
        End Sub

        ''' <summary>When the tree is editable, a double click or F2 edits the node's first shown column in a box over the node;
        ''' Enter or leaving the box keeps the text and raises CellValueChanged, Escape drops it.</summary>
        Private Sub BeginEditNode(tn As TreeNode)
            Dim col As TreeListColumn = Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).FirstOrDefault()
            If Not OptionsBehavior.Editable OrElse col Is Nothing Then Return
            Dim node As TreeListNode = CType(tn.Tag, TreeListNode)
            Dim box As New TextBox() With {.Text = node.GetDisplayText(col), .Bounds = New Rectangle(tn.Bounds.X, tn.Bounds.Y, Math.Max(150, tn.Bounds.Width), tn.Bounds.Height + 4)}
            Dim done As Boolean = False
            Dim finish As Action(Of Boolean) = Sub(keep As Boolean)
                                                   If done Then Return
                                                   done = True
                                                   _view.Controls.Remove(box)
                                                   If keep AndAlso box.Text <> node.GetDisplayText(col) Then
                                                       node.SetValue(col, box.Text)
                                                       RefreshView()
                                                       RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs(node, col, box.Text))
                                                   End If
                                               End Sub
            AddHandler box.KeyDown, Sub(s, e)
                                        If e.KeyCode = Keys.Enter Then finish(True)
                                        If e.KeyCode = Keys.Escape Then finish(False)
                                    End Sub
            AddHandler box.LostFocus, Sub(s, e) finish(True)
            _view.Controls.Add(box)
            box.Focus()
            box.SelectAll()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            RefreshView()
        End Sub
    End Class

    Public Class TreeListMultiSelection
        Inherits List(Of TreeListNode)
    End Class

    Public Class TreeListOptionsView
        Public Property AutoWidth As Boolean = True
        Public Property FocusRectStyle As DrawFocusRectStyle
        Public Property ShowAutoFilterRow As Boolean
    End Class

    Public Class TreeListOptionsBehavior
        Public Property Editable As Boolean = True
    End Class

    Public Class TreeListOptionsFind
        Private ReadOnly _owner As TreeList
        Private _always As Boolean
        Friend Sub New(owner As TreeList)
            _owner = owner
        End Sub
        Public Property AlwaysVisible As Boolean
            Get
                Return _always
            End Get
            Set(value As Boolean)
                _always = value
                _owner.ShowFindPanel(value)
            End Set
        End Property
    End Class

    Public Class TreeListOptionsFilter
        Public Property ExpandNodesOnFiltering As Boolean
    End Class

    Public Class TreeListAppearanceCollection
        Public ReadOnly Property Row As New DevExpress.Utils.AppearanceObject
    End Class

    Public Delegate Sub FocusedNodeChangedEventHandler(sender As Object, e As FocusedNodeChangedEventArgs)
    Public Delegate Sub CellValueChangedEventHandler(sender As Object, e As CellValueChangedEventArgs)
    Public Delegate Sub CustomDrawNodeIndicatorEventHandler(sender As Object, e As CustomDrawNodeIndicatorEventArgs)

    Public Class FocusedNodeChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Node As TreeListNode
        Public Sub New(node As TreeListNode)
            Me.Node = node
        End Sub
    End Class

    Public Class CellValueChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Node As TreeListNode
        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Value As Object
        Public Sub New(node As TreeListNode, column As TreeListColumn, value As Object)
            Me.Node = node : Me.Column = column : Me.Value = value
        End Sub
    End Class

    Public Class CustomDrawNodeIndicatorEventArgs
        Inherits EventArgs
        Public ReadOnly Property Node As TreeListNode
        Public ReadOnly Property ObjectArgs As DevExpress.Utils.Drawing.IndicatorObjectInfoArgs
        Public Property Handled As Boolean
        Public Sub New(node As TreeListNode, args As DevExpress.Utils.Drawing.IndicatorObjectInfoArgs)
            Me.Node = node : ObjectArgs = args
        End Sub
    End Class
End Namespace
