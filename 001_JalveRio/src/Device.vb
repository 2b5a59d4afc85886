''' <summary>
''' One USB device as Windows Management lists it.
''' </summary>
Public Class Device
    Public Description As String
    Public DeviceID As String
    Public Name As String
    Public PNPDeviceID As String
End Class
