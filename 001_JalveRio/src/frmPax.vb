''' <summary>
''' Edits frmPOS25x's pax value: when shown it copies the value in and opens frmNumPad. Enter or
''' Done writes the value back and closes both forms, but only once checkCompulsory passes.
''' </summary>
Public Class frmPax
    Private Sub frmNumPad_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
    Private Sub txtPax_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPax.KeyDown
        If e.KeyCode = Keys.Enter Then
            If checkCompulsory() Then
                frmPOS25x.txtPax.Text = txtPax.Text
                frmNumPad.Close()
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnDone_Click(sender As System.Object, e As System.EventArgs) Handles btnDone.Click
        If checkCompulsory() Then
            frmPOS25x.txtPax.Text = txtPax.Text
            frmNumPad.Close()
            Me.Close()
        End If
    End Sub
    Private Function checkCompulsory() As Boolean
        If WELSALIXAdmin3x.varPosCompulPax Then
            ' Val returns 0 for blank or non-numeric text, so empty input is rejected whenever pax
            ' is compulsory.
            If Val(txtPax.Text) < 1 Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Please insert pax", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        Return True
    End Function
    Private Sub frmPax_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' X is offset 200 pixels from the form getPOSfrm returns, while Y is fixed at 200.
        Me.Location = New Point(getPOSfrm.Location.X + 200, 200)
        txtPax.Text = frmPOS25x.txtPax.Text

        txtPax.Focus()
        ' Selecting everything makes new input replace the copied value instead of appending to
        ' it.
        txtPax.SelectAll()
        frmNumPad.gbonumpad.Text = "Edit Pax"
        frmNumPad.Show()
    End Sub
End Class
