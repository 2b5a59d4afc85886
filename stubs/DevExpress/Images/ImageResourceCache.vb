' Stands in for DevExpress.Images.ImageResourceCache: the gallery icons the code asks for by path, drawn here with GDI+.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace DevExpress.Images

    Public Class ImageResourceCache
        Private Shared ReadOnly s_default As New ImageResourceCache()
        Private ReadOnly m_cache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

        Public Shared ReadOnly Property [Default] As ImageResourceCache
            Get
                Return s_default
            End Get
        End Property

        ''' <summary>The icon for a path like "images/actions/open_32x32.png" (size from the name), or Nothing for an unknown one.</summary>
        Public Function GetImage(ByVal path As String) As Image
            If String.IsNullOrEmpty(path) Then Return Nothing
            SyncLock m_cache
                Dim img As Image = Nothing
                If m_cache.TryGetValue(path, img) Then Return img
                img = Draw(path)
                If img IsNot Nothing Then m_cache(path) = img
                Return img
            End SyncLock
        End Function

        Private Shared Function Draw(ByVal path As String) As Image
            Dim name As String = IO.Path.GetFileNameWithoutExtension(path).ToLowerInvariant()
            Dim size As Integer = If(name.EndsWith("_16x16"), 16, 32)
            Dim kind As String = name.Split("_"c)(0)
            Dim bmp As New Bitmap(size, size)
            Using g As Graphics = Graphics.FromImage(bmp), pen As New Pen(Color.FromArgb(60, 60, 60), size / 12.0F)
                g.SmoothingMode = SmoothingMode.AntiAlias
                Dim u As Single = size / 16.0F
                Select Case kind
                    Case "open"
                        g.FillRectangle(Brushes.Goldenrod, 1 * u, 4 * u, 6 * u, 2 * u)
                        g.FillRectangle(Brushes.Gold, 1 * u, 5 * u, 14 * u, 9 * u)
                        g.DrawRectangle(pen, 1 * u, 5 * u, 14 * u, 9 * u)
                    Case "zoom"
                        g.DrawEllipse(pen, 2 * u, 2 * u, 8 * u, 8 * u)
                        pen.Width = size / 6.0F
                        g.DrawLine(pen, 9 * u, 9 * u, 14 * u, 14 * u)
                    Case "refresh"
                        pen.Color = Color.SeaGreen
                        g.DrawArc(pen, 3 * u, 3 * u, 10 * u, 10 * u, 30, 280)
                        g.FillPolygon(Brushes.SeaGreen, New PointF() {New PointF(10 * u, 1 * u), New PointF(15 * u, 5 * u), New PointF(9 * u, 7 * u)})
                    Case "save"
                        g.FillRectangle(Brushes.SteelBlue, 2 * u, 2 * u, 12 * u, 12 * u)
                        g.FillRectangle(Brushes.White, 4 * u, 2 * u, 8 * u, 5 * u)
                        g.FillRectangle(Brushes.LightGray, 5 * u, 10 * u, 6 * u, 4 * u)
                    Case Else
                        bmp.Dispose()
                        Return Nothing
                End Select
            End Using
            Return bmp
        End Function
    End Class

End Namespace
