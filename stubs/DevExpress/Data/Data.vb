' Stands in for DevExpress.Data (DevExpress): the enums and event args the grid code uses.
Imports System.ComponentModel

Namespace DevExpress.Data

    Public Enum SummaryItemType
        Sum
        Min
        Max
        Count
        Average
        Custom
        None
    End Enum

    Public Enum ColumnSortOrder
        None
        Ascending
        Descending
    End Enum

    Public Enum UnboundColumnType
        Bound
        [Integer]
        [Decimal]
        [DateTime]
        [String]
        [Boolean]
        [Object]
    End Enum

    Public Class SelectionChangedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal action As CollectionChangeAction, ByVal controllerRow As Integer)
            Me.Action = action
            Me.ControllerRow = controllerRow
        End Sub
        Public ReadOnly Property Action As CollectionChangeAction
        Public ReadOnly Property ControllerRow As Integer
    End Class

    Public Class RowDeletedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal row As Object)
            Me.RowHandle = rowHandle
            Me.Row = row
        End Sub
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Row As Object
    End Class

    Public Class RowDeletingEventArgs
        Inherits RowDeletedEventArgs
        Public Sub New(ByVal rowHandle As Integer, ByVal row As Object)
            MyBase.New(rowHandle, row)
        End Sub
        Public Property Cancel As Boolean
    End Class

    Public Delegate Sub RowDeletingEventHandler(ByVal sender As Object, ByVal e As RowDeletingEventArgs)
    Public Delegate Sub RowDeletedEventHandler(ByVal sender As Object, ByVal e As RowDeletedEventArgs)
    Public Delegate Sub SelectionChangedEventHandler(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)

End Namespace
