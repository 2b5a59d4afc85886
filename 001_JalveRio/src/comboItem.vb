''' <summary>
''' One entry of a combo box bound to a list: ValueMember "ID", DisplayMember "Name".
''' </summary>
Public Class comboItem
    Public Property ID As String
    Public Property Name As String

    Public Sub New(ByVal _id As String, ByVal _name As String)
        ID = _id
        Name = _name
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
