' Stands in for DevExpress XtraBars.Ribbon: the ribbon is a tab strip of pages, each page a row of groups holding the item controls.
Namespace DevExpress.XtraBars.Ribbon

    Public Enum RibbonItemStyles
        [Default]
        Large
        SmallWithText
        SmallWithoutText
        All
    End Enum

    Public Enum RibbonControlStyle
        [Default]
        Office2007
        Office2010
        Office2013
    End Enum

    Public Enum RibbonQuickAccessToolbarLocation
        [Default]
        Above
        Below
        Hidden
    End Enum

    Public Enum ShowPageHeadersMode
        [Default]
        Show
        Hide
        ShowOnMultiplePages
    End Enum

    Public Class RibbonControl
        Inherits TabControl
        Implements System.ComponentModel.ISupportInitialize

        Private _pages As New RibbonPageCollection

        Public Sub New()
            Dock = DockStyle.Top
            Height = 132
        End Sub

        Public ReadOnly Property Pages As RibbonPageCollection
            Get
                Return _pages
            End Get
        End Property
        Public ReadOnly Property Items As New RibbonBarItems
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem
        Public ReadOnly Property RepositoryItems As New List(Of DevExpress.XtraEditors.Repository.RepositoryItem)
        Public Property AllowMinimizeRibbon As Boolean
        Public Property AutoSizeItems As Boolean
        Public Property MaxItemId As Integer
        Public Property ShowExpandCollapseButton As DevExpress.Utils.DefaultBoolean
        Public Property ShowApplicationButton As DevExpress.Utils.DefaultBoolean
        Public Property ShowPageHeadersMode As ShowPageHeadersMode
        Public Property ToolbarLocation As RibbonQuickAccessToolbarLocation
        Public Property RibbonStyle As RibbonControlStyle
        Public Property Images As Object
        Public Property LargeImages As Object

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>Pages are turned into tabs once the form shows the ribbon, when all groups and links are known.</summary>
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            For Each page As RibbonPage In _pages
                If page.Tab Is Nothing Then page.Build(Me)
            Next
        End Sub
    End Class

    Public Class RibbonBarItems
        Inherits List(Of BarItem)
    End Class

    Public Class RibbonPageCollection
        Inherits List(Of RibbonPage)
    End Class

    Public Class RibbonPage
        Inherits System.ComponentModel.Component
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property Groups As New RibbonPageGroupCollection
        Friend Tab As TabPage

        Friend Sub Build(ribbon As RibbonControl)
            Tab = New TabPage(If(String.IsNullOrEmpty(Text), Name, Text))
            Dim flow As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .WrapContents = False}
            For Each g As RibbonPageGroup In Groups
                flow.Controls.Add(g.Build())
            Next
            Tab.Controls.Add(flow)
            ribbon.TabPages.Add(Tab)
        End Sub
    End Class

    Public Class RibbonPageGroupCollection
        Inherits List(Of RibbonPageGroup)
    End Class

    Public Class RibbonPageGroup
        Inherits System.ComponentModel.Component
        Public Property Name As String
        Public Property Text As String
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        Friend Function Build() As Control
            Dim box As New GroupBox() With {.Text = If(String.IsNullOrEmpty(Text), Name, Text), .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            Dim flow As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .AutoSize = True, .FlowDirection = FlowDirection.TopDown, .MaximumSize = New Size(0, 74)}
            For Each item As BarItem In ItemLinks
                flow.Controls.Add(item.AttachView())
            Next
            box.Controls.Add(flow)
            Return box
        End Function
    End Class

    Public Class BarItemLinkCollection
        Inherits List(Of BarItem)
    End Class

    Public Class InRibbonGallery
        Public ReadOnly Property Appearance As New BaseGalleryAppearances
        Public Property AllowHoverImages As Boolean
        Public Property ColumnCount As Integer
        Public Property RowCount As Integer
        Public Property FixedHoverImageSize As Boolean
        Public Property ImageSize As Size
        Public Property ItemImageLocation As DevExpress.Utils.Locations
    End Class

    Public Class BaseGalleryAppearances
        Public ReadOnly Property ItemCaptionAppearance As New GalleryItemAppearances
    End Class

    Public Class GalleryItemAppearances
        Public ReadOnly Property Normal As New DevExpress.Utils.AppearanceObject
    End Class
End Namespace
