''' <summary>
''' Where a drag started: the mouse position and the control's location at that moment.
''' </summary>
Public Class DragInfo
    Public InitialMousePos As Point
    Public InitialControlPos As Point

    Public Sub New(ByVal mousePos As Point, ByVal controlPos As Object)
        InitialMousePos = mousePos
        InitialControlPos = controlPos
    End Sub

    ''' <summary>
    ''' The control's location once the mouse has moved to mousePos.
    ''' </summary>
    Public Function NewLocation(ByVal mousePos As Point) As Point
        Return New Point(InitialControlPos.X + mousePos.X - InitialMousePos.X, InitialControlPos.Y + mousePos.Y - InitialMousePos.Y)
    End Function
End Class
