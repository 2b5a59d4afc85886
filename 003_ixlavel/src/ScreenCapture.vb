Imports System.Drawing.Imaging
Imports System.Windows.Forms

''' <summary>
''' Saves a picture of a window, e.g. the customer display layout for upload.
''' </summary>
Public Class ScreenCapture
    Public Function CaptureWindow(ByVal handle As IntPtr) As Image
        Dim ctl As Control = Control.FromHandle(handle)
        Dim bounds As Rectangle
        If ctl IsNot Nothing Then
            bounds = ctl.RectangleToScreen(ctl.ClientRectangle)
        Else
            bounds = Screen.PrimaryScreen.Bounds
        End If
        Dim bmp As New Bitmap(Math.Max(bounds.Width, 1), Math.Max(bounds.Height, 1))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(bounds.Location, Point.Empty, bounds.Size)
        End Using
        Return bmp
    End Function

    Public Sub CaptureWindowToFile(ByVal handle As IntPtr, ByVal filename As String, ByVal format As ImageFormat)
        Dim img As Image = CaptureWindow(handle)
        img.Save(filename, format)
        img.Dispose()
    End Sub
End Class
