' Opens the image shown in the second, third or fourth CCTV picture box by passing its
' ImageLocation to Process.Start, and does nothing for a box whose location is Nothing.
Partial Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    Private Sub OpenPicCCTV2Image()
        If picCCTV2.ImageLocation IsNot Nothing Then
            Process.Start(picCCTV2.ImageLocation)
        End If
    End Sub

    Private Sub OpenPicCCTV3Image()
        If picCCTV3.ImageLocation IsNot Nothing Then
            Process.Start(picCCTV3.ImageLocation)
        End If
    End Sub

    Private Sub OpenPicCCTV4Image()
        If picCCTV4.ImageLocation IsNot Nothing Then
            Process.Start(picCCTV4.ImageLocation)
        End If
    End Sub
End Class
