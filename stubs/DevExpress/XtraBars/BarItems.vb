' Stands in for DevExpress XtraBars bar items: each item keeps its settings and drives the WinForms controls that show it.
Namespace DevExpress.XtraBars

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As Object
        Public Sub New(item As BarItem, link As Object)
            Me.Item = item
            Me.Link = link
        End Sub
    End Class

    Public Enum BarItemVisibility
        Always
        Never
        OnlyInCustomizing
        OnlyInRuntime
    End Enum

    Public Enum BarItemLinkAlignment
        [Default]
        Left
        Right
    End Enum

    Public Enum CheckBoxVisibility
        None
        BeforeText
        AfterText
    End Enum

    Public Class BarItemImageOptions
        Public Property Image As Image
        Public Property LargeImage As Image
        Public Property ImageIndex As Integer = -1
        Public Property LargeImageIndex As Integer = -1
    End Class

    ''' <summary>Base of the bar items. The controls that show the item are kept, so Enabled, Caption and Visibility reach them.</summary>
    Public Class BarItem
        Inherits System.ComponentModel.Component

        Friend ReadOnly Views As New List(Of Control)
        Private _caption As String = ""
        Private _enabled As Boolean = True
        Private _visibility As BarItemVisibility = BarItemVisibility.Always

        Public Event ItemClick As ItemClickEventHandler

        Public Property Name As String = ""
        Public Property Id As Integer
        Public Property SuperTip As Object
        Public Property Alignment As BarItemLinkAlignment
        Public Property RibbonStyle As DevExpress.XtraBars.Ribbon.RibbonItemStyles
        Public ReadOnly Property ImageOptions As New BarItemImageOptions

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                For Each c As Control In Views
                    If Not TypeOf c Is TextBoxBase Then c.Text = ShownCaption
                Next
            End Set
        End Property

        Friend ReadOnly Property ShownCaption As String
            Get
                If String.IsNullOrEmpty(_caption) Then Return Name
                Return _caption
            End Get
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                For Each c As Control In Views
                    c.Enabled = value
                Next
            End Set
        End Property

        Public Property Visibility As BarItemVisibility
            Get
                Return _visibility
            End Get
            Set(value As BarItemVisibility)
                _visibility = value
                For Each c As Control In Views
                    c.Visible = (value <> BarItemVisibility.Never)
                Next
            End Set
        End Property

        Protected Overridable Sub OnItemClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me, Nothing))
        End Sub

        ''' <summary>Makes the control that shows this item in a ribbon group.</summary>
        Friend Overridable Function CreateView() As Control
            Dim btn As New Button()
            btn.AutoSize = True
            btn.Text = ShownCaption
            If ImageOptions.Image IsNot Nothing Then
                btn.Image = ImageOptions.Image
                btn.TextImageRelation = TextImageRelation.ImageBeforeText
            End If
            AddHandler btn.Click, Sub(s, e) OnItemClick()
            Return btn
        End Function

        Friend Function AttachView() As Control
            Dim c As Control = CreateView()
            c.Enabled = _enabled
            c.Visible = (_visibility <> BarItemVisibility.Never)
            Views.Add(c)
            Return c
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    Public Class BarSubItem
        Inherits BarItem
    End Class

    Public Class BarMdiChildrenListItem
        Inherits BarItem
    End Class

    Public Class BarStaticItem
        Inherits BarItem
        Friend Overrides Function CreateView() As Control
            Return New Label() With {.AutoSize = True, .Text = ShownCaption}
        End Function
    End Class

    Public Class BarCheckItem
        Inherits BarItem

        Private _checked As Boolean
        Public Property CheckBoxVisibility As CheckBoxVisibility

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If _checked = value Then Return
                _checked = value
                For Each c As Control In Views
                    CType(c, CheckBox).Checked = value
                Next
            End Set
        End Property

        Friend Overrides Function CreateView() As Control
            Dim chk As New CheckBox() With {.AutoSize = True, .Text = ShownCaption, .Checked = _checked}
            AddHandler chk.Click, Sub(s, e)
                                      Checked = chk.Checked
                                      OnItemClick()
                                  End Sub
            Return chk
        End Function
    End Class

    ''' <summary>An item holding the editor made from its repository item; EditValue is the editor's value.</summary>
    Public Class BarEditItem
        Inherits BarItem

        Private _editValue As Object
        Private ReadOnly _editors As New List(Of DevExpress.XtraEditors.BaseEdit)

        Public Property Edit As DevExpress.XtraEditors.Repository.RepositoryItem
        Public Property EditWidth As Integer = 100

        Public Event EditValueChanged As EventHandler

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                _editValue = value
                For Each ed In _editors
                    ed.SetValueSilently(value)
                Next
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Overrides Function CreateView() As Control
            Dim pnl As New FlowLayoutPanel() With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(2)}
            pnl.Controls.Add(New Label() With {.AutoSize = True, .Text = ShownCaption, .Anchor = AnchorStyles.Left})
            Dim ri As DevExpress.XtraEditors.Repository.RepositoryItem = If(Edit, New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit())
            Dim ed As DevExpress.XtraEditors.BaseEdit = ri.CreateEditor()
            ed.Width = EditWidth
            ed.SetValueSilently(_editValue)
            AddHandler ed.EditValueChanged, Sub(s, e)
                                                _editValue = ed.EditValue
                                                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
                                            End Sub
            _editors.Add(ed)
            pnl.Controls.Add(ed)
            Return pnl
        End Function
    End Class

    Public Class RibbonGalleryBarItem
        Inherits BarItem
        Public ReadOnly Property Gallery As New DevExpress.XtraBars.Ribbon.InRibbonGallery
        Friend Overrides Function CreateView() As Control
            Return New Label() With {.AutoSize = True, .Visible = False}
        End Function
    End Class

    ''' <summary>Bars, bar managers and dock controls are only declared by the report designer's form.</summary>
    Public Class Bar
        Public Property BarName As String
        Public Property Text As String
    End Class

    Public Class BarManager
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class BarDockControl
        Inherits Control
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking
    Public Class DockPanel
        Inherits Panel
    End Class
End Namespace
