' Stands in for DevExpress.Utils.FlyoutPanel (+ .Win anchor enums, .Behaviors.BehaviorManager): a panel on its owner form,
' hidden until ShowPopup / ShowBeakForm, closed by HidePopup / HideBeakForm or a click outside it.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils.Win

Namespace DevExpress.Utils.Win

    Public Enum PopupToolWindowAnchor
        TopRight = 0
        TopLeft = 1
        Top = 2
        Bottom = 3
        Left = 4
        Right = 5
        Center = 6
        Manual = 7
    End Enum

    Public Enum PopupToolWindowAnimation
        Slide = 0
        Fade = 1
        None = 2
    End Enum

End Namespace

Namespace DevExpress.Utils

    Public Class FlyoutPanelOptions
        Public Property AnchorType As PopupToolWindowAnchor = PopupToolWindowAnchor.TopRight
        Public Property AnimationType As PopupToolWindowAnimation = PopupToolWindowAnimation.Slide
        Public Property CloseOnOuterClick As Boolean = True
        Public Property HorzIndent As Integer
        Public Property VertIndent As Integer
        Public Property Location As Point
    End Class

    Public Class FlyoutPanel
        Inherits Panel
        Implements ISupportInitialize, IMessageFilter

        Private m_filtering As Boolean

        Public ReadOnly Property Options As New FlyoutPanelOptions()
        Public Property OwnerControl As Control

        Public Sub New()
            Visible = False
            BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Sub

        Public ReadOnly Property IsPopupOpen As Boolean
            Get
                Return Visible
            End Get
        End Property

        ''' <summary>Shows the panel on its owner at the anchor the options name.</summary>
        Public Sub ShowPopup()
            Dim host As Control = If(OwnerControl, Parent)
            If host Is Nothing Then Return
            ' Corners and the centre keep the panel's size; Top/Bottom/Left/Right stretch it along that edge.
            Dim x As Integer, y As Integer
            Dim cs As Size = host.ClientSize
            Select Case Options.AnchorType
                Case PopupToolWindowAnchor.Manual
                    x = Options.Location.X : y = Options.Location.Y
                Case PopupToolWindowAnchor.TopLeft
                    x = Options.HorzIndent : y = Options.VertIndent
                Case PopupToolWindowAnchor.TopRight
                    x = cs.Width - Width - Options.HorzIndent : y = Options.VertIndent
                Case PopupToolWindowAnchor.Top
                    Width = cs.Width : x = 0 : y = 0
                Case PopupToolWindowAnchor.Bottom
                    Width = cs.Width : x = 0 : y = cs.Height - Height
                Case PopupToolWindowAnchor.Left
                    Height = cs.Height : x = 0 : y = 0
                Case PopupToolWindowAnchor.Right
                    Height = cs.Height : x = cs.Width - Width : y = 0
                Case Else
                    x = (cs.Width - Width) \ 2 : y = (cs.Height - Height) \ 2
            End Select
            ShowAt(host, New Point(Math.Max(0, x), Math.Max(0, y)))
        End Sub

        ''' <summary>Shows the panel at a screen point (next to the control it points at).</summary>
        Public Sub ShowBeakForm(ByVal screenPoint As Point, ByVal immediate As Boolean, ByVal ownerControl As Control)
            Dim host As Control = If(Me.OwnerControl, Parent)
            If host Is Nothing Then host = ownerControl
            If host Is Nothing Then Return
            ShowAt(host, host.PointToClient(screenPoint))
        End Sub

        Public Sub HidePopup()
            Visible = False
            StopFilter()
        End Sub

        Public Sub HideBeakForm()
            HidePopup()
        End Sub

        Private Sub ShowAt(ByVal host As Control, ByVal p As Point)
            If Parent IsNot host Then host.Controls.Add(Me)
            Location = p
            Visible = True
            BringToFront()
            If Options.CloseOnOuterClick AndAlso Not m_filtering Then
                Application.AddMessageFilter(Me)
                m_filtering = True
            End If
        End Sub

        Private Sub StopFilter()
            If m_filtering Then
                Application.RemoveMessageFilter(Me)
                m_filtering = False
            End If
        End Sub

        ''' <summary>A mouse press outside the shown panel closes it.</summary>
        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Const WM_LBUTTONDOWN As Integer = &H201
            Const WM_RBUTTONDOWN As Integer = &H204
            If (m.Msg = WM_LBUTTONDOWN OrElse m.Msg = WM_RBUTTONDOWN) AndAlso Visible AndAlso Not IsDisposed Then
                If Not RectangleToScreen(ClientRectangle).Contains(Control.MousePosition) Then HidePopup()
            End If
            Return False
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            StopFilter()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The content panel of a FlyoutPanel.</summary>
    Public Class FlyoutPanelControl
        Inherits Panel
        Implements ISupportInitialize

        Public Property FlyoutPanel As FlyoutPanel

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils.Behaviors

    ''' <summary>Attaches behaviours to controls; the code attaches none, so it only takes part in the designer's init.</summary>
    Public Class BehaviorManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
