' Stands in for DevExpress XtraLayout items that only the designer sets: they keep their settings and draw nothing.
Namespace DevExpress.XtraLayout

    Public Class BaseLayoutItem
        Implements System.ComponentModel.ISupportInitialize
        Public Property Name As String
        Public Property AllowHotTrack As Boolean
        Public Property CustomizationFormText As String
        Public Property Location As Point
        Public Property Size As Size
        Public Property TextSize As Size
        Public Property Padding As DevExpress.XtraLayout.Utils.Padding
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
    End Class

    Public Class SimpleLabelItem
        Inherits BaseLayoutItem
    End Class

    Public Class SimpleSeparator
        Inherits BaseLayoutItem
    End Class

    Public Class SplitterItem
        Inherits BaseLayoutItem
    End Class
End Namespace

Namespace DevExpress.XtraLayout.Utils
    Public Class Padding
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
        Public Sub New(all As Integer)
            Me.New(all, all, all, all)
        End Sub
        Public Sub New(left As Integer, right As Integer, top As Integer, bottom As Integer)
            Me.Left = left : Me.Right = right : Me.Top = top : Me.Bottom = bottom
        End Sub
    End Class
End Namespace
