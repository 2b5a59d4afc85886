' Stand-in for DPFP.Capture of the DigitalPersona fingerprint SDK: the reader. No fingerprint reader
' is attached here, so a started capture reports the reader disconnected and never a finger or a sample.
Namespace DPFP.Capture

    Public Enum CaptureFeedback
        None = 0
        Good = 1
    End Enum

    ''' <summary>What a form implements to hear from the reader.</summary>
    Public Interface EventHandler
        Sub OnComplete(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal Sample As Global.DPFP.Sample)
        Sub OnFingerGone(ByVal Capture As Object, ByVal ReaderSerialNumber As String)
        Sub OnFingerTouch(ByVal Capture As Object, ByVal ReaderSerialNumber As String)
        Sub OnReaderConnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String)
        Sub OnReaderDisconnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String)
        Sub OnSampleQuality(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal CaptureFeedback As CaptureFeedback)
    End Interface

    Public Class Capture
        Private capturing As Boolean

        ''' <summary>The form that hears about fingers; no reader ever calls it here.</summary>
        Public Property EventHandler As Global.DPFP.Capture.EventHandler

        Public Sub StartCapture()
            capturing = True
            ' No reader is attached: the form hears that the reader is not there.
            If EventHandler IsNot Nothing Then EventHandler.OnReaderDisconnect(Me, "")
        End Sub

        Public Sub StopCapture()
            capturing = False
        End Sub
    End Class

    ''' <summary>Turns a sample into the picture of the finger. No reader is attached, so a sample carries no picture.</summary>
    Public Class SampleConversion
        Public Sub ConvertToPicture(ByVal sample As Global.DPFP.Sample, ByRef picture As System.Drawing.Bitmap)
            picture = Nothing
        End Sub
    End Class

End Namespace
