''' <summary>
''' The layout classes as the second display uses them: the same layout file and items as the
''' layout form, placed without rotation.
''' </summary>
Namespace Class3x

    Public Class clsLayout3x
        Inherits Global.JalveRio.clsLayout3x

        Public Sub New(ByVal loc As String)
            MyBase.New(loc)
        End Sub
    End Class

    Public Class clslayoutItem3x
        Inherits Global.JalveRio.clslayoutItem3x

        Public Sub New(ByVal refPic As PictureBox, ByVal not_selected_img As Image, ByVal selected_img As Image, ByVal locX As Integer, ByVal locY As Integer, ByVal flip As Boolean, ByVal mirror As Boolean, ByVal ClientRec As Rectangle)
            MyBase.New(refPic, not_selected_img, selected_img, locX, locY, flip, mirror, ClientRec, 0)
        End Sub
    End Class

End Namespace
