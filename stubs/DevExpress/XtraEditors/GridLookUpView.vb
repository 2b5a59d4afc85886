' Stands in for the DevExpress GridLookUpEdit's link to its drop-down grid view: reads and fills the view's columns.
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Friend Module GridLookUpViewHelper

        ''' <summary>The visible columns of the view, in VisibleIndex order.</summary>
        Public Function GetColumns(ByVal ri As RepositoryItemGridLookUpEditBase) As List(Of PopupColumn)
            Dim l As New List(Of PopupColumn)
            Dim v As Object = ri.View
            If v Is Nothing Then Return l
            Dim order As New List(Of KeyValuePair(Of Integer, PopupColumn))
            Try
                For Each col As Object In v.Columns
                    If Not CBool(col.Visible) Then Continue For
                    Dim caption As String = CStr(col.Caption)
                    Dim pc As New PopupColumn(CStr(col.FieldName), If(caption <> "", caption, CStr(col.FieldName)), CInt(col.Width))
                    order.Add(New KeyValuePair(Of Integer, PopupColumn)(CInt(col.VisibleIndex), pc))
                Next
            Catch ex As Exception
            End Try
            order.Sort(Function(a, b) a.Key.CompareTo(b.Key))
            For Each kv As KeyValuePair(Of Integer, PopupColumn) In order
                l.Add(kv.Value)
            Next
            Return l
        End Function

        ''' <summary>Gives the view one column per field of the data source.</summary>
        Public Sub PopulateColumns(ByVal ri As RepositoryItemGridLookUpEditBase)
            Dim v As Object = ri.View
            If v Is Nothing Then Return
            v.PopulateColumns(ri.DataSource)
        End Sub

    End Module

End Namespace
