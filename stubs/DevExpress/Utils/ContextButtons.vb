' Stands in for DevExpress.Utils context buttons: small buttons drawn over an editor (e.g. a picture) that fire ContextButtonClick.
Imports System.Drawing

Namespace DevExpress.Utils

    Public Enum ContextItemAlignment
        TopNear = 0
        TopFar = 1
        BottomNear = 2
        BottomFar = 3
        Center = 4
        NearTop = 5
        NearCenter = 6
        NearBottom = 7
        FarTop = 8
        FarCenter = 9
        FarBottom = 10
        Near = 11
        Far = 12
    End Enum

    Public Enum ContextItemVisibility
        Auto = 0
        Visible = 1
        Hidden = 2
    End Enum

    Public Class ContextItemImageOptions
        Public Property Image As Image
    End Class

    Public Class ContextItem
        Public Property Name As String = ""
        Public Property Id As Guid
        Public Property Alignment As ContextItemAlignment = ContextItemAlignment.TopNear
        Public Property Visibility As ContextItemVisibility = ContextItemVisibility.Auto
        Public Property Width As Integer
        Public Property Height As Integer
        Public Property ToolTip As String = ""
        Public Property Tag As Object
        Public ReadOnly Property ImageOptions As New ContextItemImageOptions()
    End Class

    Public Class ContextButton
        Inherits ContextItem
        Public Property Caption As String = ""
    End Class

    Public Class ContextItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of ContextItem)

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As ContextItem
            Get
                For Each ci As ContextItem In Me
                    If ci.Name = name Then Return ci
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class ContextItemClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As ContextItem

        Public Sub New(ByVal item As ContextItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ContextItemClickEventHandler(ByVal sender As Object, ByVal e As ContextItemClickEventArgs)

End Namespace
