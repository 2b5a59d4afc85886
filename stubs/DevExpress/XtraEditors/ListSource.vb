' Stands in for DevExpress data-source access of the look-up editors: reads rows and fields of a DataTable, DataView,
' BindingSource or list through the WinForms binding helpers.
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace DevExpress.XtraEditors

    Friend Module ListSource

        ''' <summary>The rows of a data source (a DataTable gives its DefaultView), or an empty list.</summary>
        Public Function GetList(ByVal dataSource As Object) As IList
            If dataSource Is Nothing Then Return New ArrayList()
            Try
                Dim l As IList = TryCast(ListBindingHelper.GetList(dataSource), IList)
                If l IsNot Nothing Then Return l
            Catch ex As Exception
            End Try
            Return New ArrayList()
        End Function

        ''' <summary>The field names of a data source's rows.</summary>
        Public Function GetFieldNames(ByVal dataSource As Object) As List(Of String)
            Dim names As New List(Of String)
            If dataSource Is Nothing Then Return names
            Try
                For Each pd As PropertyDescriptor In ListBindingHelper.GetListItemProperties(dataSource)
                    names.Add(pd.Name)
                Next
            Catch ex As Exception
            End Try
            Return names
        End Function

        ''' <summary>A field of one row; an empty field name gives the row itself.</summary>
        Public Function GetFieldValue(ByVal row As Object, ByVal field As String) As Object
            If row Is Nothing Then Return Nothing
            If String.IsNullOrEmpty(field) Then Return row
            Dim drv As DataRowView = TryCast(row, DataRowView)
            If drv IsNot Nothing Then
                If drv.Row.Table.Columns.Contains(field) Then Return drv(field)
                Return Nothing
            End If
            Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(field, True)
            If pd Is Nothing Then Return Nothing
            Return pd.GetValue(row)
        End Function

        ''' <summary>Loose key comparison: equal values, or equal text (a key kept as text matches a number key).</summary>
        Public Function SameValue(ByVal a As Object, ByVal b As Object) As Boolean
            Dim aNull As Boolean = a Is Nothing OrElse IsDBNull(a)
            Dim bNull As Boolean = b Is Nothing OrElse IsDBNull(b)
            If aNull OrElse bNull Then Return aNull AndAlso bNull
            If a.Equals(b) Then Return True
            Return String.Equals(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Index of the first row whose field equals the value, or -1.</summary>
        Public Function FindRowIndex(ByVal dataSource As Object, ByVal field As String, ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) Then Return -1
            Dim l As IList = GetList(dataSource)
            For i As Integer = 0 To l.Count - 1
                If SameValue(GetFieldValue(l(i), field), value) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>True when the text of the field matches the typed text (contains, or starts with).</summary>
        Public Function TextMatches(ByVal fieldValue As Object, ByVal text As String, ByVal startsWith As Boolean) As Boolean
            If String.IsNullOrEmpty(text) Then Return True
            If fieldValue Is Nothing OrElse IsDBNull(fieldValue) Then Return False
            Dim s As String = fieldValue.ToString()
            If startsWith Then Return s.StartsWith(text, StringComparison.CurrentCultureIgnoreCase)
            Return s.IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0
        End Function

    End Module

End Namespace
