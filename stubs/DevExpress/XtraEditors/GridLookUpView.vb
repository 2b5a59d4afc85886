' Stands in for the DevExpress GridLookUpEdit's link to its drop-down grid view: reads and fills the view's columns.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns

Namespace DevExpress.XtraEditors

    Friend Module GridLookUpViewHelper

        ''' <summary>The visible columns of the view, in VisibleIndex order.</summary>
        Public Function GetColumns(ByVal ri As RepositoryItemGridLookUpEditBase) As List(Of PopupColumn)
            Dim l As New List(Of PopupColumn)
            If ri.View Is Nothing Then Return l
            Dim shown As New List(Of GridColumn)
            For Each col As GridColumn In ri.View.Columns
                If col.Visible Then shown.Add(col)
            Next
            shown.Sort(Function(a, b) a.VisibleIndex.CompareTo(b.VisibleIndex))
            For Each col As GridColumn In shown
                l.Add(New PopupColumn(col.FieldName, If(String.IsNullOrEmpty(col.Caption), col.FieldName, col.Caption), col.Width))
            Next
            Return l
        End Function

        ''' <summary>Gives the view one column per field of the data source.</summary>
        Public Sub PopulateColumns(ByVal ri As RepositoryItemGridLookUpEditBase)
            If ri.View Is Nothing Then ri.View = New DevExpress.XtraGrid.Views.Grid.GridView()
            ri.View.PopulateColumns(ri.DataSource)
        End Sub

    End Module

End Namespace
