' Stands in for DevExpress.Utils.Drawing: a Graphics wrapper and the info/painter objects handed to custom-draw events.
Imports System.Drawing

Namespace DevExpress.Utils.Drawing

    Public Enum ImageLayoutMode
        [Default] = 0
        Stretch = 1
        Squeeze = 2
        ZoomInside = 3
        ZoomOutside = 4
        MiddleCenter = 5
    End Enum

    ''' <summary>Wraps the Graphics of a paint event.</summary>
    Public Class GraphicsCache
        Implements IDisposable

        Public ReadOnly Property Graphics As Graphics

        Public Sub New(ByVal g As Graphics)
            Graphics = g
        End Sub

        Public Sub New(ByVal e As System.Windows.Forms.PaintEventArgs)
            Graphics = e.Graphics
        End Sub

        Public Sub FillRectangle(ByVal brush As Brush, ByVal rect As Rectangle)
            Graphics.FillRectangle(brush, rect)
        End Sub

        Public Sub FillRectangle(ByVal color As Color, ByVal rect As Rectangle)
            Using br As New SolidBrush(color)
                Graphics.FillRectangle(br, rect)
            End Using
        End Sub

        Public Sub DrawString(ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal rect As Rectangle, ByVal format As StringFormat)
            Graphics.DrawString(If(text, ""), font, brush, rect, format)
        End Sub

        Public Sub DrawString(ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal rect As RectangleF, ByVal format As StringFormat)
            Graphics.DrawString(If(text, ""), font, brush, rect, format)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>What a painter draws: bounds plus the cache to draw on.</summary>
    Public Class ObjectInfoArgs
        Public Property Bounds As Rectangle
        Public Property Cache As GraphicsCache
        Public Property Graphics As Graphics
    End Class

    ''' <summary>Draws an ObjectInfoArgs. The base painter draws nothing; the grid stand-in gives real painters.</summary>
    Public Class ObjectPainter
        Public Overridable Sub DrawObject(ByVal e As ObjectInfoArgs)
        End Sub

        ''' <summary>Lays out the object: for a header, the visible inner elements (glyphs) take strips at the right
        ''' and the caption gets the rest.</summary>
        Public Overridable Sub CalcObjectBounds(ByVal e As ObjectInfoArgs)
            Dim h As HeaderObjectInfoArgs = TryCast(e, HeaderObjectInfoArgs)
            If h Is Nothing Then Return
            Dim r As Rectangle = Rectangle.Inflate(h.Bounds, -2, -1)
            For Each el As DrawElementInfo In h.InnerElements
                If Not el.Visible OrElse el.ElementInfo Is Nothing Then Continue For
                Dim w As Integer = If(el.ElementInfo.Bounds.Width > 0, el.ElementInfo.Bounds.Width, 16)
                w = Math.Min(w, Math.Max(0, r.Width))
                el.ElementInfo.Bounds = New Rectangle(r.Right - w, r.Top, w, r.Height)
                r.Width -= w
            Next
            h.CaptionRect = r
        End Sub

        Public Shared Sub DrawObject(ByVal cache As GraphicsCache, ByVal painter As ObjectPainter, ByVal e As ObjectInfoArgs)
            If painter Is Nothing OrElse e Is Nothing Then Return
            e.Cache = cache
            If cache IsNot Nothing Then e.Graphics = cache.Graphics
            painter.DrawObject(e)
        End Sub
    End Class

    Public Class DrawElementInfo
        Public Property Visible As Boolean = True
        Public Property ElementPainter As ObjectPainter
        Public Property ElementInfo As ObjectInfoArgs

        Public Sub New()
        End Sub

        Public Sub New(ByVal painter As ObjectPainter, ByVal info As ObjectInfoArgs)
            ElementPainter = painter
            ElementInfo = info
        End Sub
    End Class

    Public Class DrawElementInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of DrawElementInfo)
    End Class

    Public Class StyleObjectInfoArgs
        Inherits ObjectInfoArgs
        Public Property Appearance As New DevExpress.Utils.AppearanceObject()
    End Class

    Public Class HeaderObjectInfoArgs
        Inherits StyleObjectInfoArgs
        Public Property Caption As String = ""
        Public Property CaptionRect As Rectangle
        Public ReadOnly Property InnerElements As New DrawElementInfoCollection()
    End Class

    Public Class IndicatorObjectInfoArgs
        Inherits StyleObjectInfoArgs
        Public Property DisplayText As String = ""
        Public Property ImageIndex As Integer = -1
    End Class

    Public Class FooterCellInfoArgs
        Inherits StyleObjectInfoArgs
        Public Property DisplayText As String = ""
        Public Property Value As Object
    End Class

End Namespace
