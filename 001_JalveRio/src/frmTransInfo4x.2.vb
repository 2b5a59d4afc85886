' Cancel handling restores both customer displays to the stored two lines, stops the close timer
' and closes the form.
Imports System.IO.Ports

Partial Public Class frmTransInfo4x
    Inherits System.Windows.Forms.Form

    Public WithEvents btnPOS As System.Windows.Forms.Button

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        pos_cls.sendToDisplay1(WELSALIXAdmin3x.varDisplayLine1, WELSALIXAdmin3x.varDisplayLine2)
        ' The second display is written only when its port is already open; it is cleared first,
        ' then each line is sent.
        If frmPOS4.SerialPortDisplay2.IsOpen Then
            pos_cls.clearStandDisplay2(frmPOS4.SerialPortDisplay2)
            frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine1))
            frmPOS4.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine2))
        End If

        timerClose.Stop()
        timerClose.Enabled = False
        ' dontClear is reset only when checkingOnly is false; otherwise it keeps its prior value.
        If Not checkingOnly Then
            dontClear = False
        End If
        Me.Close()
    End Sub
End Class
