' Stands in for DevExpress.XtraPrinting export options (CsvExportOptions, ImageExportOptions): only the members the code sets.
Imports System.Text

Namespace DevExpress.XtraPrinting

    Public Class CsvExportOptions
        Public Property Separator As String = ","
        Public Property Encoding As Encoding = Encoding.UTF8

        Public Sub New()
        End Sub

        Public Sub New(ByVal separator As String, ByVal encoding As Encoding)
            Me.Separator = separator
            Me.Encoding = encoding
        End Sub
    End Class

    Public Class ImageExportOptions
        ' The picture format ExportToImage writes (System.Drawing.Imaging.ImageFormat).
        Public Property Format As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Png

        Public Sub New()
        End Sub

        Public Sub New(ByVal format As System.Drawing.Imaging.ImageFormat)
            Me.Format = format
        End Sub
    End Class

End Namespace
