' Stands in for DevExpress XtraVerticalGrid.PropertyGridControl: a row per public property of the selected object, under the
' category row "categoryMisc"; values are read and written through the object's own property getters and setters.
Imports System.Reflection
Imports DevExpress.XtraVerticalGrid.Rows

Namespace DevExpress.XtraVerticalGrid

    Public Class PropertyGridControl
        Inherits VGridControlBase

        Private _selected As Object
        Private _rowsType As Type

        Public Property AutoGenerateRows As Boolean = True

        ''' <summary>A new object of the type already shown keeps the rows (and their layout); another type gets new rows.</summary>
        Public Property SelectedObject As Object
            Get
                Return _selected
            End Get
            Set(value As Object)
                _selected = value
                If value IsNot Nothing AndAlso AutoGenerateRows AndAlso value.GetType() IsNot _rowsType Then
                    _rowsType = value.GetType()
                    Rows.Clear()
                    Dim misc As New CategoryRow("Misc") With {.Name = "categoryMisc"}
                    For Each pi As PropertyInfo In _rowsType.GetProperties(BindingFlags.Public Or BindingFlags.Instance).OrderBy(Function(x) x.MetadataToken)
                        If pi.GetIndexParameters().Length > 0 OrElse Not pi.CanRead Then Continue For
                        Dim row As New PGridEditorRow() With {.Name = "row" & pi.Name}
                        row.Properties.FieldName = pi.Name
                        row.Properties.Caption = pi.Name
                        misc.ChildRows.Add(row)
                    Next
                    Rows.Add(misc)
                End If
                RefreshValues()
            End Set
        End Property

        Private Function PropertyOf(props As RowProperties) As PropertyInfo
            If _selected Is Nothing OrElse String.IsNullOrEmpty(props.FieldName) Then Return Nothing
            Return _selected.GetType().GetProperty(props.FieldName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        End Function

        Protected Overrides Function ReadValue(props As RowProperties) As Object
            Dim pi As PropertyInfo = PropertyOf(props)
            If pi Is Nothing Then Return Nothing
            Return pi.GetValue(_selected, Nothing)
        End Function

        Protected Overrides Sub WriteValue(props As RowProperties, value As Object)
            Dim pi As PropertyInfo = PropertyOf(props)
            If pi Is Nothing OrElse Not pi.CanWrite Then Return
            pi.SetValue(_selected, value, Nothing)
        End Sub

        Protected Overrides Function CanWrite(props As RowProperties) As Boolean
            Dim pi As PropertyInfo = PropertyOf(props)
            Return pi Is Nothing OrElse pi.CanWrite
        End Function

        Protected Overrides Function ValueType(props As RowProperties) As Type
            Dim pi As PropertyInfo = PropertyOf(props)
            Return If(pi Is Nothing, Nothing, pi.PropertyType)
        End Function
    End Class

    ''' <summary>A vertical grid bound to a DataTable or DataView: the cells show and edit the fields of the first record; with no
    ''' data source (unbound mode) each cell keeps its value in its row properties' Value.</summary>
    Public Class VGridControl
        Inherits VGridControlBase

        Private _dataSource As Object

        Public Property LayoutStyle As LayoutViewStyle
        Public Property RecordWidth As Integer

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                RefreshValues()
            End Set
        End Property

        Public Sub RefreshDataSource()
            RefreshValues()
        End Sub

        Private ReadOnly Property View As DataView
            Get
                If TypeOf _dataSource Is DataView Then Return CType(_dataSource, DataView)
                If TypeOf _dataSource Is DataTable Then Return CType(_dataSource, DataTable).DefaultView
                Return Nothing
            End Get
        End Property

        Public Function GetRecordObject(recordIndex As Integer) As Object
            If View Is Nothing OrElse recordIndex < 0 OrElse recordIndex >= View.Count Then Return Nothing
            Return View(recordIndex)
        End Function

        Private Function Record(props As RowProperties) As DataRowView
            Dim drv As DataRowView = CType(GetRecordObject(0), DataRowView)
            If drv Is Nothing OrElse String.IsNullOrEmpty(props.FieldName) OrElse Not drv.Row.Table.Columns.Contains(props.FieldName) Then Return Nothing
            Return drv
        End Function

        Protected Overrides Function ReadValue(props As RowProperties) As Object
            If _dataSource Is Nothing Then Return props.Value
            Dim drv As DataRowView = Record(props)
            If drv Is Nothing Then Return Nothing
            Return drv(props.FieldName)
        End Function

        Protected Overrides Sub WriteValue(props As RowProperties, value As Object)
            If _dataSource Is Nothing Then props.Value = value : Return
            Dim drv As DataRowView = Record(props)
            If drv Is Nothing Then Return
            drv(props.FieldName) = If(value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "" AndAlso drv.Row.Table.Columns(props.FieldName).DataType IsNot GetType(String)), DBNull.Value, value)
            drv.EndEdit()
        End Sub

        Protected Overrides Function ValueType(props As RowProperties) As Type
            Dim drv As DataRowView = Record(props)
            If drv Is Nothing Then Return Nothing
            Return drv.Row.Table.Columns(props.FieldName).DataType
        End Function
    End Class
End Namespace
