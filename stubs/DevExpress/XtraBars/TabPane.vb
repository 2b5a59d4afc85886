' Stands in for DevExpress XtraBars.Navigation (TabPane, TabNavigationPage): a panel with a tab header strip; pages are panels and can be hidden.
Namespace DevExpress.XtraBars.Navigation

    Public Class TabPane
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Private Const HeaderHeight As Integer = 26
        Private ReadOnly _header As New TabControl()
        Private _selected As NavigationPageBase
        Private _showing As Boolean

        Public ReadOnly Property Pages As New NavigationPageCollection(Me)
        Public ReadOnly Property AppearanceButton As New TabPaneButtonAppearances
        Public ReadOnly Property PageProperties As New TabNavigationPageProperties
        Public Property RegularSize As Size

        Public Sub New()
            Controls.Add(_header)
            AddHandler _header.SelectedIndexChanged, Sub(s, e)
                                                         If Not _showing AndAlso _header.SelectedTab IsNot Nothing Then SelectedPage = CType(_header.SelectedTab.Tag, NavigationPageBase)
                                                     End Sub
        End Sub

        Public Property SelectedPage As NavigationPageBase
            Get
                Return _selected
            End Get
            Set(value As NavigationPageBase)
                _selected = value
                ShowPages()
            End Set
        End Property

        ''' <summary>One header tab per visible page; only the selected page is shown below the header.</summary>
        Friend Sub ShowPages()
            _showing = True
            _header.TabPages.Clear()
            If _selected IsNot Nothing AndAlso Not _selected.PageVisible Then _selected = Nothing
            For Each p As NavigationPageBase In Pages
                If p.PageVisible Then
                    If _selected Is Nothing Then _selected = p
                    Dim t As New TabPage(p.Caption) With {.Tag = p}
                    _header.TabPages.Add(t)
                    If p Is _selected Then _header.SelectedTab = t
                End If
                p.Visible = (p Is _selected)
                If p.Visible Then p.BringToFront()
            Next
            For Each c As Control In Controls
                If c IsNot _header AndAlso Not TypeOf c Is NavigationPageBase Then c.BringToFront()
            Next
            _showing = False
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            _header.SetBounds(0, 0, ClientSize.Width, HeaderHeight)
            For Each p As NavigationPageBase In Pages
                p.SetBounds(0, HeaderHeight, ClientSize.Width, Math.Max(0, ClientSize.Height - HeaderHeight))
            Next
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class NavigationPageCollection
        Inherits List(Of NavigationPageBase)
        Private ReadOnly _owner As TabPane
        Friend Sub New(owner As TabPane)
            _owner = owner
        End Sub
        Public Shadows Sub AddRange(pages As NavigationPageBase())
            For Each p In pages
                p.Owner = _owner
                If p.Parent IsNot _owner Then _owner.Controls.Add(p)
            Next
            MyBase.AddRange(pages)
            _owner.ShowPages()
        End Sub
    End Class

    Public Class NavigationPageBase
        Inherits Panel

        Private _pageVisible As Boolean = True
        Friend Owner As TabPane

        Private _caption As String = ""

        ''' <summary>The header tab shows the caption also when it is set after the page was added.</summary>
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
                If Owner IsNot Nothing Then Owner.ShowPages()
            End Set
        End Property

        Public Property PageVisible As Boolean
            Get
                Return _pageVisible
            End Get
            Set(value As Boolean)
                If _pageVisible = value Then Return
                _pageVisible = value
                If Owner IsNot Nothing Then Owner.ShowPages()
            End Set
        End Property
    End Class

    Public Class TabNavigationPage
        Inherits NavigationPageBase
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Properties As New TabNavigationPageProperties
    End Class

    Public Class TabNavigationPageProperties
        Public ReadOnly Property AppearanceCaption As New DevExpress.Utils.AppearanceObject
    End Class

    Public Class TabPaneButtonAppearances
        Public ReadOnly Property Normal As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Hovered As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Pressed As New DevExpress.Utils.AppearanceObject
    End Class
End Namespace
