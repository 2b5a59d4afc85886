''' <summary>
''' Captures a webcam snapshot and saves it as a PNG under a month folder inside savePath, which the
''' caller must set first, then reports the file in lastSavedFile. Load and close stop and restart
''' the camera on frmPOS25x when webcam snapping is enabled, so the two controls don't run at the
''' same time.
''' </summary>
Public Class frmCamera
    Public savePath As String
    Public lastSavedFile As String
    Private Sub btnCapture_Click(sender As Object, e As EventArgs) Handles btnCapture.Click
        ' Only shows the snapshot; nothing is written until OK is pressed.
        picItem.Image = CameraControl1.TakeSnapshot
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' With no path or no snapshot, the form just stays open.
        If savePath = "" Or picItem.Image Is Nothing Then
            Exit Sub
        End If

        ' The field is overwritten with the month subfolder, named with the "yyyyMM" pattern.
        savePath = savePath + "\" + Now.ToString("yyyyMM")

        If Not IO.Directory.Exists(savePath) Then
            IO.Directory.CreateDirectory(savePath)
        End If

        ' The name has a seconds-level timestamp, so two saves in the same second use the same
        ' name.
        lastSavedFile = savePath + "\" + Now.ToString("yyyyMMdd HHmmss") + ".png"
        picItem.Image.Save(lastSavedFile, System.Drawing.Imaging.ImageFormat.Png)

        Dim frmMsg As New frmTopMsgBox
        frmMsg.Label1.Visible = True
        ' The message box closes on its own after 1000 ms.
        frmMsg.Timer_autooff.Interval = 1000
        frmMsg.Timer_autooff.Enabled = True
        frmMsg.Label1.Text = "Picture Saved."
        frmMsg.Button1.Visible = False
        frmMsg.Button2.Visible = False
        frmMsg.ShowDialog()

        Me.Close()

    End Sub

    Private Sub frmCamera_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        CameraControl1.Stop()
        If WELSALIXAdmin3x.varWebcamSnapEnabled Then
            frmPOS25x.CameraControl1.Start()
        End If
    End Sub

    Private Sub frmCamera_Load(sender As Object, e As EventArgs) Handles Me.Load
        If WELSALIXAdmin3x.varWebcamSnapEnabled Then
            frmPOS25x.CameraControl1.Stop()
        End If
        CameraControl1.Start()
    End Sub
End Class
