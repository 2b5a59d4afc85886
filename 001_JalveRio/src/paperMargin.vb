''' <summary>
''' The left and right margins, in printer units, that a printed line is drawn between.
''' </summary>
Public Class paperMargin
    Public leftMargin As Integer
    Public rightMargin As Integer
End Class
