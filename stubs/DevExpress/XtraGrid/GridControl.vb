' Stands in for DevExpress.XtraGrid (DevExpress): GridControl is a Control that shows its MainView (a DataGridView
' with filter row and footer), the expanded detail of the focused master row below it, and the embedded navigator.
Imports System.ComponentModel
Imports System.Drawing
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    Public Class GridSummaryItem
        Friend Column As GridColumn
        Public Property SummaryType As SummaryItemType = SummaryItemType.None
        Public Property FieldName As String = ""
        Public Property DisplayFormat As String = ""

        ''' <summary>The summary over the rows the view shows now.</summary>
        Public ReadOnly Property SummaryValue As Object
            Get
                If Column Is Nothing OrElse Column.View Is Nothing Then Return Nothing
                Return DirectCast(Column.View, GridView).CalcSummary(SummaryType, If(FieldName <> "", FieldName, Column.FieldName))
            End Get
        End Property

        ''' <summary>The footer text: DisplayFormat with the value, else the value in the column's format.</summary>
        Public Function GetDisplayText() As String
            Dim v As Object = SummaryValue
            If v Is Nothing Then Return ""
            If DisplayFormat <> "" Then
                Try
                    Return String.Format(DisplayFormat, v)
                Catch ex As FormatException
                End Try
            End If
            If SummaryType = SummaryItemType.Count Then Return v.ToString()
            If Column IsNot Nothing AndAlso Column.DisplayFormat.FormatString <> "" Then Return Column.DisplayFormat.GetDisplayText(v)
            Return String.Format("{0:n2}", v)
        End Function
    End Class

    Public Class GridColumnSummaryItem
        Inherits GridSummaryItem
        Public Sub New()
        End Sub
        Public Sub New(ByVal summaryType As SummaryItemType, ByVal fieldName As String, ByVal displayFormat As String)
            Me.SummaryType = summaryType
            Me.FieldName = If(fieldName, "")
            Me.DisplayFormat = If(displayFormat, "")
        End Sub
    End Class

    Public Class GridGroupSummaryItem
        Inherits GridSummaryItem
        Public Property ShowInGroupColumnFooter As GridColumn
    End Class

    Public Class GridColumnSummaryItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridColumnSummaryItem)
        Private ReadOnly m_col As GridColumn
        Public Sub New(ByVal col As GridColumn)
            m_col = col
        End Sub
        Public Overloads Function Add(ByVal summaryType As SummaryItemType) As GridColumnSummaryItem
            Return Add(summaryType, "", "")
        End Function
        Public Overloads Function Add(ByVal summaryType As SummaryItemType, ByVal fieldName As String, ByVal displayFormat As String) As GridColumnSummaryItem
            Dim it As New GridColumnSummaryItem(summaryType, fieldName, displayFormat)
            Add(it)
            Return it
        End Function
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GridColumnSummaryItem)
            item.Column = m_col
            MyBase.InsertItem(index, item)
            m_col.Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            m_col.Changed()
        End Sub
    End Class

    ''' <summary>Group summaries: kept for the view (the stand-in grid has no grouping to show them in).</summary>
    Public Class GridGroupSummaryItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridGroupSummaryItem)
    End Class

    ''' <summary>A detail level: the view used as the pattern for the rows of a DataSet relation.</summary>
    Public Class GridLevelNode
        Public Property RelationName As String = ""
        Public Property LevelTemplate As BaseView
        Public ReadOnly Property Nodes As New GridLevelNodeCollection()
    End Class

    Public Class GridLevelNodeCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridLevelNode)
        Public Overloads Function Add(ByVal relationName As String, ByVal template As BaseView) As GridLevelNode
            Dim n As New GridLevelNode() With {.RelationName = relationName, .LevelTemplate = template}
            Add(n)
            Return n
        End Function
        Public Sub AddRange(ByVal nodes As GridLevelNode())
            For Each n As GridLevelNode In nodes
                Add(n)
            Next
        End Sub
        Friend Function FindByRelation(ByVal relationName As String) As GridLevelNode
            For Each n As GridLevelNode In Me
                If String.Equals(n.RelationName, relationName, StringComparison.OrdinalIgnoreCase) Then Return n
            Next
            Return Nothing
        End Function
    End Class

    Public Class ViewRepositoryCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseView)
        Public Sub AddRange(ByVal views As BaseView())
            For Each v As BaseView In views
                If Not Contains(v) Then Add(v)
            Next
        End Sub
    End Class

    ''' <summary>The grid's navigator: a strip of buttons that move the focused row, append, remove and post rows.</summary>
    Public Class GridControlNavigator
        Inherits FlowLayoutPanel

        Private ReadOnly m_grid As GridControl
        Public ReadOnly Property Buttons As New NavigatorButtons()
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject()
        Public Event ButtonClick As NavigatorButtonClickEventHandler

        Friend Sub New(ByVal grid As GridControl)
            m_grid = grid
            Height = 26
            Dock = DockStyle.Bottom
            WrapContents = False
            Dim faces As String() = {"|<", "<<", "<", ">", ">>", ">|", "+", "-", "Edit", "OK", "Cancel"}
            Dim all As NavigatorButton() = Buttons.GetAll()
            For i As Integer = 0 To all.Length - 1
                Dim nb As NavigatorButton = all(i)
                Dim b As New Button() With {.Text = faces(i), .Width = If(faces(i).Length > 2, 50, 28), .Height = 22, .Tag = nb, .FlatStyle = FlatStyle.Flat, .Margin = New Padding(1)}
                AddHandler b.Click, AddressOf OnButton
                Controls.Add(b)
            Next
        End Sub

        Private Sub OnButton(ByVal sender As Object, ByVal e As EventArgs)
            Dim nb As NavigatorButton = DirectCast(DirectCast(sender, Button).Tag, NavigatorButton)
            Dim args As New NavigatorButtonClickEventArgs(nb)
            RaiseEvent ButtonClick(Me, args)
            If args.Handled Then Return
            Dim v As GridView = TryCast(m_grid.MainView, GridView)
            If v Is Nothing Then Return
            Select Case nb.ButtonType
                Case NavigatorButtonType.First : v.FocusedRowHandle = 0
                Case NavigatorButtonType.Prev : v.FocusedRowHandle = Math.Max(0, v.FocusedRowHandle - 1)
                Case NavigatorButtonType.Next : v.FocusedRowHandle = Math.Min(v.RowCount - 1, v.FocusedRowHandle + 1)
                Case NavigatorButtonType.Last : v.FocusedRowHandle = v.RowCount - 1
                Case NavigatorButtonType.PrevPage : v.FocusedRowHandle = Math.Max(0, v.FocusedRowHandle - 10)
                Case NavigatorButtonType.NextPage : v.FocusedRowHandle = Math.Min(v.RowCount - 1, v.FocusedRowHandle + 10)
                Case NavigatorButtonType.Append : v.AddNewRow()
                Case NavigatorButtonType.Remove : v.DeleteRow(v.FocusedRowHandle)
                Case NavigatorButtonType.EndEdit : v.CloseEditor() : v.UpdateCurrentRow()
                Case NavigatorButtonType.CancelEdit : v.CancelEdit()
                Case NavigatorButtonType.Edit : v.ShowEditor()
            End Select
        End Sub

        Friend Sub SyncButtons()
            For Each b As Control In Controls
                Dim nb As NavigatorButton = DirectCast(b.Tag, NavigatorButton)
                b.Visible = nb.Visible
                b.Enabled = nb.Enabled
            Next
        End Sub
    End Class

    Public Class GridControl
        Inherits UserControl
        Implements ISupportInitialize

        Public Const InvalidRowHandle As Integer = Integer.MinValue
        Public Const NewItemRowHandle As Integer = Integer.MinValue + 1
        Public Const AutoFilterRowHandle As Integer = Integer.MinValue + 2

        Private m_dataSource As Object
        Private m_dataMember As String = ""
        Private m_mainView As BaseView
        Private m_navigator As GridControlNavigator
        Private m_useNavigator As Boolean
        Private m_initializing As Boolean
        Private ReadOnly m_detailHost As New Panel() With {.Dock = DockStyle.Bottom, .Height = 150, .Visible = False}
        Private ReadOnly m_splitter As New Splitter() With {.Dock = DockStyle.Bottom, .Visible = False}

        Public ReadOnly Property ViewCollection As New ViewRepositoryCollection()
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection()
        Public ReadOnly Property LevelTree As New GridLevelNode()
        Public Property ShowOnlyPredefinedDetails As Boolean

        Public Event EditorKeyPress As KeyPressEventHandler
        Public Event ProcessGridKey As KeyEventHandler

        Public Sub New()
            Controls.Add(m_splitter)
            Controls.Add(m_detailHost)
            BorderStyle = BorderStyle.FixedSingle
        End Sub

        Public Property DataSource As Object
            Get
                Return m_dataSource
            End Get
            Set(ByVal value As Object)
                m_dataSource = value
                BindMainView()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return m_dataMember
            End Get
            Set(ByVal value As String)
                m_dataMember = If(value, "")
                BindMainView()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                If m_mainView Is Nothing Then
                    Dim gv As New GridView()
                    gv.GridControl = Me
                    MainView = gv
                End If
                Return m_mainView
            End Get
            Set(ByVal value As BaseView)
                If value Is m_mainView Then Return
                If m_mainView IsNot Nothing Then DirectCast(m_mainView, GridView).Detach()
                m_mainView = value
                If value Is Nothing Then Return
                If value.GridControl IsNot Me Then value.GridControl = Me
                Dim gv As GridView = DirectCast(value, GridView)
                Dim host As Control = gv.Host
                host.Dock = DockStyle.Fill
                Controls.Add(host)
                host.BringToFront()
                BindMainView()
            End Set
        End Property

        Public ReadOnly Property DefaultView As BaseView
            Get
                Return MainView
            End Get
        End Property

        Private Sub BindMainView()
            If m_mainView IsNot Nothing Then m_mainView.SetData(m_dataSource, m_dataMember)
        End Sub

        ''' <summary>Reads the DataSource again (rows, and the source's own filter).</summary>
        Public Sub RefreshDataSource()
            If m_mainView IsNot Nothing Then m_mainView.RefreshData()
        End Sub

        Public Sub ForceInitialize()
            If m_mainView Is Nothing Then BindMainView()
        End Sub

        Public ReadOnly Property EmbeddedNavigator As GridControlNavigator
            Get
                If m_navigator Is Nothing Then
                    m_navigator = New GridControlNavigator(Me) With {.Visible = m_useNavigator}
                    Controls.Add(m_navigator)
                    m_navigator.SendToBack()
                End If
                Return m_navigator
            End Get
        End Property

        Public Property UseEmbeddedNavigator As Boolean
            Get
                Return m_useNavigator
            End Get
            Set(ByVal value As Boolean)
                m_useNavigator = value
                EmbeddedNavigator.Visible = value
                m_navigator.SyncButtons()
            End Set
        End Property

        Public ReadOnly Property IsPrintingAvailable As Boolean
            Get
                Return True
            End Get
        End Property

        Public Sub ShowPrintPreview()
            Dim gv As GridView = TryCast(MainView, GridView)
            If gv IsNot Nothing Then gv.ShowPrintPreview()
        End Sub

        ''' <summary>Shows a detail view (of the focused master row) under the main view, or hides the pane.</summary>
        Friend Sub ShowDetail(ByVal detail As GridView)
            Dim cur As Control = If(m_detailHost.Controls.Count > 0, m_detailHost.Controls(0), Nothing)
            If detail Is Nothing Then
                If cur IsNot Nothing Then m_detailHost.Controls.Remove(cur)
                m_detailHost.Visible = False
                m_splitter.Visible = False
                Return
            End If
            If cur IsNot detail.Host Then
                If cur IsNot Nothing Then m_detailHost.Controls.Remove(cur)
                detail.Host.Dock = DockStyle.Fill
                m_detailHost.Controls.Add(detail.Host)
            End If
            m_detailHost.Height = Math.Max(100, Height \ 3)
            m_detailHost.Visible = True
            m_splitter.Visible = True
        End Sub

        Friend Sub RaiseEditorKeyPress(ByVal e As KeyPressEventArgs)
            RaiseEvent EditorKeyPress(Me, e)
        End Sub

        Friend Sub RaiseProcessGridKey(ByVal e As KeyEventArgs)
            RaiseEvent ProcessGridKey(Me, e)
        End Sub

        ' The hosted DataGridView passes its mouse and key events on, so handlers on the GridControl see them.
        Friend Sub ForwardClick(ByVal e As EventArgs)
            OnClick(e)
        End Sub
        Friend Sub ForwardDoubleClick(ByVal e As EventArgs)
            OnDoubleClick(e)
        End Sub
        Friend Sub ForwardMouse(ByVal child As Control, ByVal e As MouseEventArgs, ByVal kind As Integer)
            Dim p As Point = PointToClient(child.PointToScreen(e.Location))
            Dim me2 As New MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta)
            Select Case kind
                Case 0 : OnMouseDown(me2)
                Case 1 : OnMouseUp(me2)
                Case 2 : OnMouseClick(me2)
                Case 3 : OnMouseDoubleClick(me2)
            End Select
        End Sub
        Friend Sub ForwardKey(ByVal e As KeyEventArgs, ByVal down As Boolean)
            If down Then OnKeyDown(e) Else OnKeyUp(e)
        End Sub
        Friend Sub ForwardKeyPress(ByVal e As KeyPressEventArgs)
            OnKeyPress(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
            If m_navigator IsNot Nothing Then m_navigator.SyncButtons()
        End Sub
    End Class

End Namespace
