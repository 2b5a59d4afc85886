' Stands in for DevExpress XtraTreeList nodes and columns: a node holds one value per column of its TreeList.
Namespace DevExpress.XtraTreeList.Nodes

    Public Class TreeListNode
        Private _visible As Boolean = True
        Friend Values As Object()
        Friend View As TreeNode
        Friend Row As DataRow
        Friend Owner As TreeListNodes

        Public ReadOnly Property Id As Integer
        Public Property Tag As Object
        Public Property Expanded As Boolean
        Public ReadOnly Property Nodes As TreeListNodes

        Public Sub New()
            Me.New(-1, New Object() {})
        End Sub

        Friend Sub New(id As Integer, values As Object())
            Me.Id = id
            Me.Values = values
            Nodes = New TreeListNodes(Nothing, Me)
        End Sub

        Public ReadOnly Property TreeList As DevExpress.XtraTreeList.TreeList
            Get
                Dim n As TreeListNode = Me
                While n.ParentNode IsNot Nothing
                    n = n.ParentNode
                End While
                If n.Owner Is Nothing Then Return Nothing
                Return n.Owner.TreeList
            End Get
        End Property

        Public ReadOnly Property ParentNode As TreeListNode
            Get
                If Owner Is Nothing Then Return Nothing
                Return Owner.ParentNode
            End Get
        End Property

        Public ReadOnly Property HasChildren As Boolean
            Get
                Return Nodes.Count > 0
            End Get
        End Property

        ''' <summary>Column position in the node's values: a column, its index, or its field name / name.</summary>
        Private Function IndexOf(column As Object) As Integer
            If TypeOf column Is DevExpress.XtraTreeList.Columns.TreeListColumn Then Return CType(column, DevExpress.XtraTreeList.Columns.TreeListColumn).AbsoluteIndex
            If TypeOf column Is String Then
                Dim tl As DevExpress.XtraTreeList.TreeList = TreeList
                If tl Is Nothing Then Return -1
                Dim col = tl.Columns.ColumnByField(CStr(column))
                Return If(col Is Nothing, -1, col.AbsoluteIndex)
            End If
            Return CInt(column)
        End Function

        Default Public Property Item(column As Object) As Object
            Get
                Return GetValue(column)
            End Get
            Set(value As Object)
                SetValue(column, value)
            End Set
        End Property

        Public Function GetValue(column As Object) As Object
            Dim i As Integer = IndexOf(column)
            If i < 0 OrElse i >= Values.Length Then Return Nothing
            Return Values(i)
        End Function

        Public Sub SetValue(column As Object, value As Object)
            Dim i As Integer = IndexOf(column)
            If i < 0 Then Return
            If i >= Values.Length Then Array.Resize(Values, i + 1)
            Values(i) = value
            If Row IsNot Nothing AndAlso i < Row.Table.Columns.Count Then Row(i) = If(value, DBNull.Value)
        End Sub

        Public Function GetDisplayText(column As Object) As String
            Dim v As Object = GetValue(column)
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return v.ToString()
        End Function

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If TreeList IsNot Nothing Then TreeList.RefreshView()
            End Set
        End Property

        Public Sub Expand()
            Expanded = True
            If View IsNot Nothing Then View.Expand()
        End Sub

        Public Sub Collapse()
            Expanded = False
            If View IsNot Nothing Then View.Collapse()
        End Sub

        Public Sub Remove()
            Dim tl As DevExpress.XtraTreeList.TreeList = TreeList
            If Owner IsNot Nothing Then Owner.Remove(Me)
            Owner = Nothing
            If Row IsNot Nothing Then Row.Delete()
            If tl IsNot Nothing Then tl.RefreshView()
        End Sub
    End Class

    ''' <summary>The child nodes of a TreeList (root nodes) or of a node.</summary>
    Public Class TreeListNodes
        Inherits List(Of TreeListNode)

        Friend ReadOnly TreeList As DevExpress.XtraTreeList.TreeList
        Friend ReadOnly ParentNode As TreeListNode

        Friend Sub New(treeList As DevExpress.XtraTreeList.TreeList, parent As TreeListNode)
            Me.TreeList = treeList
            ParentNode = parent
        End Sub

        Friend Shadows Sub Add(node As TreeListNode)
            node.Owner = Me
            MyBase.Add(node)
            Dim tl = If(TreeList, If(ParentNode Is Nothing, Nothing, ParentNode.TreeList))
            If tl IsNot Nothing Then tl.RefreshView()
        End Sub

        Public Shadows Sub Clear()
            For Each n As TreeListNode In Me
                n.Owner = Nothing
            Next
            MyBase.Clear()
            If TreeList IsNot Nothing Then TreeList.RefreshView()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraTreeList.Columns

    Public Enum AutoFilterCondition
        [Default]
        [Like]
        Equals
        Contains
    End Enum

    Public Class TreeListColumn
        Private _visible As Boolean = True
        Friend Owner As TreeListColumnCollection

        Public Property Name As String = ""
        Public Property FieldName As String = ""
        Public Property Caption As String = ""
        Public Property VisibleIndex As Integer
        Public Property Width As Integer
        Public Property MinWidth As Integer
        Public ReadOnly Property AppearanceCell As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property OptionsFilter As New TreeListOptionsColumnFilter

        Public ReadOnly Property AbsoluteIndex As Integer
            Get
                If Owner Is Nothing Then Return -1
                Return Owner.IndexOf(Me)
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Owner IsNot Nothing Then Owner.TreeList.RefreshView()
            End Set
        End Property
    End Class

    Public Class TreeListOptionsColumnFilter
        Public Property AutoFilterCondition As AutoFilterCondition
    End Class

    Public Class TreeListColumnCollection
        Inherits List(Of TreeListColumn)

        Friend ReadOnly TreeList As DevExpress.XtraTreeList.TreeList

        Friend Sub New(treeList As DevExpress.XtraTreeList.TreeList)
            Me.TreeList = treeList
        End Sub

        Public Shadows Function Add() As TreeListColumn
            Dim col As New TreeListColumn() With {.VisibleIndex = Count}
            Add(col)
            Return col
        End Function

        Public Shadows Sub Add(col As TreeListColumn)
            col.Owner = Me
            MyBase.Add(col)
        End Sub

        Public Shadows Sub AddRange(cols As TreeListColumn())
            For Each c In cols
                Add(c)
            Next
        End Sub

        ''' <summary>The column with this field name, or else with this name.</summary>
        Friend Function ColumnByField(field As String) As TreeListColumn
            Dim col = Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, field, StringComparison.OrdinalIgnoreCase))
            If col Is Nothing Then col = Me.FirstOrDefault(Function(c) String.Equals(c.Name, field, StringComparison.OrdinalIgnoreCase))
            Return col
        End Function
    End Class
End Namespace
