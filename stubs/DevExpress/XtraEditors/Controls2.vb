' Stands in for the plain DevExpress controls (SimpleButton, LabelControl, SplitContainerControl, navigator buttons,
' ImageSlider, CameraControl): WinForms Button / Label / Panel hosts. The camera is a device: it reports no camera.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

    Public Class SimpleButtonImageOptions
        Private ReadOnly m_owner As Button

        Friend Sub New(ByVal owner As Button)
            m_owner = owner
        End Sub

        Public Property Image As Image
            Get
                Return m_owner.Image
            End Get
            Set(ByVal value As Image)
                m_owner.Image = value
                If value IsNot Nothing Then m_owner.TextImageRelation = TextImageRelation.ImageBeforeText
            End Set
        End Property
    End Class

    Public Class SimpleButton
        Inherits Button

        Public ReadOnly Property ImageOptions As SimpleButtonImageOptions

        Public Sub New()
            ImageOptions = New SimpleButtonImageOptions(Me)
        End Sub
    End Class

    Public Class LabelControl
        Inherits Label

        Public Sub New()
            AutoSize = True
        End Sub
    End Class

    ''' <summary>One side of a SplitContainerControl.</summary>
    Public Class SplitGroupPanel
        Inherits Panel
    End Class

    ''' <summary>Two panels with a splitter; Horizontal = side by side, SplitterPosition = size of Panel1.</summary>
    Public Class SplitContainerControl
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly m_splitter As Splitter
        Private m_horizontal As Boolean = True
        Private m_pos As Integer = 100

        Public ReadOnly Property Panel1 As SplitGroupPanel
        Public ReadOnly Property Panel2 As SplitGroupPanel

        Public Sub New()
            Panel1 = New SplitGroupPanel()
            Panel2 = New SplitGroupPanel()
            m_splitter = New Splitter()
            Panel2.Dock = DockStyle.Fill
            Controls.Add(Panel2)
            Controls.Add(m_splitter)
            Controls.Add(Panel1)
            AddHandler m_splitter.SplitterMoved, Sub(s, e) m_pos = If(m_horizontal, Panel1.Width, Panel1.Height)
            Arrange()
        End Sub

        Public Property Horizontal As Boolean
            Get
                Return m_horizontal
            End Get
            Set(ByVal value As Boolean)
                m_horizontal = value
                Arrange()
            End Set
        End Property

        Public Property SplitterPosition As Integer
            Get
                Return m_pos
            End Get
            Set(ByVal value As Integer)
                m_pos = value
                Arrange()
            End Set
        End Property

        Public Property IsSplitterFixed As Boolean
            Get
                Return Not m_splitter.Enabled
            End Get
            Set(ByVal value As Boolean)
                m_splitter.Enabled = Not value
            End Set
        End Property

        Private Sub Arrange()
            Panel1.Dock = If(m_horizontal, DockStyle.Left, DockStyle.Top)
            m_splitter.Dock = Panel1.Dock
            If m_horizontal Then Panel1.Width = m_pos Else Panel1.Height = m_pos
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Arrange()
        End Sub
    End Class

    Public Enum NavigatorButtonType
        Custom = 0
        First = 1
        PrevPage = 2
        Prev = 3
        [Next] = 4
        NextPage = 5
        Last = 6
        Append = 7
        Remove = 8
        Edit = 9
        EndEdit = 10
        CancelEdit = 11
    End Enum

    ''' <summary>A button of a data navigator (first, next, append, remove …).</summary>
    Public Class NavigatorButton
        Public ReadOnly Property ButtonType As NavigatorButtonType
        Public Property ImageIndex As Integer = -1
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True

        Public Sub New(ByVal buttonType As NavigatorButtonType)
            Me.ButtonType = buttonType
        End Sub
    End Class

    Public Class NavigatorButtonClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Button As NavigatorButton
        Public Property Handled As Boolean

        Public Sub New(ByVal button As NavigatorButton)
            Me.Button = button
        End Sub
    End Class

    Public Delegate Sub NavigatorButtonClickEventHandler(ByVal sender As Object, ByVal e As NavigatorButtonClickEventArgs)

    ''' <summary>The standard buttons of a data navigator.</summary>
    Public Class NavigatorButtons
        Public ReadOnly Property First As New NavigatorButton(NavigatorButtonType.First)
        Public ReadOnly Property PrevPage As New NavigatorButton(NavigatorButtonType.PrevPage)
        Public ReadOnly Property Prev As New NavigatorButton(NavigatorButtonType.Prev)
        Public ReadOnly Property [Next] As New NavigatorButton(NavigatorButtonType.Next)
        Public ReadOnly Property NextPage As New NavigatorButton(NavigatorButtonType.NextPage)
        Public ReadOnly Property Last As New NavigatorButton(NavigatorButtonType.Last)
        Public ReadOnly Property Append As New NavigatorButton(NavigatorButtonType.Append)
        Public ReadOnly Property Remove As New NavigatorButton(NavigatorButtonType.Remove)
        Public ReadOnly Property Edit As New NavigatorButton(NavigatorButtonType.Edit)
        Public ReadOnly Property EndEdit As New NavigatorButton(NavigatorButtonType.EndEdit)
        Public ReadOnly Property CancelEdit As New NavigatorButton(NavigatorButtonType.CancelEdit)
        Public Property ImageList As Object

        ''' <summary>All buttons in display order.</summary>
        Public Function GetAll() As NavigatorButton()
            Return New NavigatorButton() {First, PrevPage, Prev, [Next], NextPage, Last, Append, Remove, Edit, EndEdit, CancelEdit}
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraEditors.ButtonPanel

    ''' <summary>Appearance of header buttons in their normal, hovered and pressed states.</summary>
    Public Class ButtonsPanelControlAppearance
        Inherits AppearanceObject

        Public ReadOnly Property Normal As New AppearanceObject()
        Public ReadOnly Property Hovered As New AppearanceObject()
        Public ReadOnly Property Pressed As New AppearanceObject()
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    ''' <summary>Shows its Images one at a time; SlideNext / AutoSlide move on, AllowLooping wraps round.</summary>
    Public Class ImageSlider
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents m_timer As New Timer()
        Private m_index As Integer

        Public ReadOnly Property Images As New List(Of Image)
        Public Property AllowLooping As Boolean
        Public Property LayoutMode As DevExpress.Utils.Drawing.ImageLayoutMode = DevExpress.Utils.Drawing.ImageLayoutMode.Default

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            m_timer.Interval = 2000
        End Sub

        Public Property AutoSlide As AutoSlide
            Get
                Return If(m_timer.Enabled, m_autoSlide, AutoSlide.None)
            End Get
            Set(ByVal value As AutoSlide)
                m_autoSlide = value
                m_timer.Enabled = value <> AutoSlide.None
            End Set
        End Property
        Private m_autoSlide As AutoSlide = AutoSlide.None

        Public Property AutoSlideInterval As Integer
            Get
                Return m_timer.Interval
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then m_timer.Interval = value
            End Set
        End Property

        Public Sub SlideNext()
            If Images.Count = 0 Then Return
            If m_index + 1 < Images.Count Then
                m_index += 1
            ElseIf AllowLooping Then
                m_index = 0
            End If
            Invalidate()
        End Sub

        Public Sub SlidePrev()
            If Images.Count = 0 Then Return
            If m_index > 0 Then
                m_index -= 1
            ElseIf AllowLooping Then
                m_index = Images.Count - 1
            End If
            Invalidate()
        End Sub

        Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
            If m_autoSlide = AutoSlide.Backward Then SlidePrev() Else SlideNext()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(BackColor)
            If Images.Count = 0 Then Return
            If m_index >= Images.Count Then m_index = 0
            Dim img As Image = Images(m_index)
            Dim r As Rectangle = ClientRectangle
            Select Case LayoutMode
                Case DevExpress.Utils.Drawing.ImageLayoutMode.Stretch
                    e.Graphics.DrawImage(img, r)
                Case DevExpress.Utils.Drawing.ImageLayoutMode.MiddleCenter
                    e.Graphics.DrawImage(img, (r.Width - img.Width) \ 2, (r.Height - img.Height) \ 2, img.Width, img.Height)
                Case Else
                    ' Squeeze / zoom: fit inside keeping the ratio (squeeze does not enlarge a small image).
                    Dim scale As Double = Math.Min(r.Width / CDbl(img.Width), r.Height / CDbl(img.Height))
                    If LayoutMode = DevExpress.Utils.Drawing.ImageLayoutMode.Squeeze AndAlso scale > 1 Then scale = 1
                    Dim w As Integer = CInt(img.Width * scale), h As Integer = CInt(img.Height * scale)
                    e.Graphics.DrawImage(img, (r.Width - w) \ 2, (r.Height - h) \ 2, w, h)
            End Select
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then m_timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Camera

    ''' <summary>A camera view. This stand-in has no camera device: it shows "No camera" and a snapshot is Nothing.</summary>
    Public Class CameraControl
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>Starts the camera: there is no camera device, so nothing starts.</summary>
        Public Sub Start()
            Invalidate()
        End Sub

        Public Sub [Stop]()
            Invalidate()
        End Sub

        ''' <summary>No camera, so no picture.</summary>
        Public Function TakeSnapshot() As Image
            Return Nothing
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, "No camera", Font, ClientRectangle, SystemColors.GrayText,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class

End Namespace
