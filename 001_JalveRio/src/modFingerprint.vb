''' <summary>
''' The fingerprint forms show each sample the reader delivers as a picture.
''' </summary>
Module modFingerprint

    Function ConvertSampleToBitmap(ByVal Sample As DPFP.Sample) As Bitmap
        Dim convertor As New DPFP.Capture.SampleConversion
        Dim bitmap As Bitmap = Nothing
        convertor.ConvertToPicture(Sample, bitmap)
        Return bitmap
    End Function

End Module
