' Closes this form on cancel, restoring the stored two display lines on the first customer display
' and, when its serial port is open, on the second display.
Imports System.Drawing.Printing

Partial Public Class frmTransInfo3x
    Inherits System.Windows.Forms.Form

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        pos_cls.sendToDisplay1(WELSALIXAdmin3x.varDisplayLine1, WELSALIXAdmin3x.varDisplayLine2)
        ' Writes to the second display only if its port is open.
        If Not getPOSfrm.SerialPortDisplay2.IsOpen = True Then
        Else
            pos_cls.clearStandDisplay2(frmPOS25x.SerialPortDisplay2)
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine1))
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine2))
        End If
        Me.timerClose.Stop()
        Me.timerClose.Enabled = False
        ' In checking-only mode dontClear keeps its current value.
        If Me.checkingOnly = False Then Me.dontClear = False
        Me.Close()
    End Sub

End Class
