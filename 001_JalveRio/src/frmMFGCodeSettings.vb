''' <summary>
''' Copies manufacturing-code and barcode options between shared WELSALIXAdmin3x fields and this
''' dialog's controls. Loading fills the controls, and saving writes them back, calls
''' saveSetting_Adhoc and closes. While auto-generation is checked, the barcode format is locked.
''' </summary>
Public Class frmMFGCodeSettings
    Private Sub txtMFGPrefix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMFGPrefix.KeyPress
        ' Only character codes 48 to 57, the digits 0 to 9, pass. Every other key is swallowed,
        ' Backspace included.
        If Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varEnableMFGAutoGen = chkEnableMFGAutoGen.Checked
        WELSALIXAdmin3x.varBarcodeFormat = cboBarcodeFormat.Text
        WELSALIXAdmin3x.varMFGPrefix = txtMFGPrefix.Text
        WELSALIXAdmin3x.varMFGLength = CInt(nuMFGLength.Value)
        WELSALIXAdmin3x.varMFGSequencial = chkMFGSequencial.Checked
        WELSALIXAdmin3x.varAutoInsertOnHandQty = chkAutoInsertOnHandQty.Checked
        WELSALIXAdmin3x.varAutoInsertLastRecvQty = chkAutoInsertLastRecvQty.Checked


        ' Runs only after every field above has been assigned from the controls.
        Call WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        Me.Close()
    End Sub

    Private Sub frmMFGCodeSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkEnableMFGAutoGen.Checked = WELSALIXAdmin3x.varEnableMFGAutoGen
        ' Checking the box on the line above already raises CheckedChanged, which sets Code128,
        ' but this line then restores the stored format.
        cboBarcodeFormat.Text = WELSALIXAdmin3x.varBarcodeFormat
        txtMFGPrefix.Text = WELSALIXAdmin3x.varMFGPrefix
        ' Throws if the stored length is outside the control's Minimum to Maximum range.
        nuMFGLength.Value = WELSALIXAdmin3x.varMFGLength
        chkMFGSequencial.Checked = WELSALIXAdmin3x.varMFGSequencial
        chkAutoInsertOnHandQty.Checked = WELSALIXAdmin3x.varAutoInsertOnHandQty
        chkAutoInsertLastRecvQty.Checked = WELSALIXAdmin3x.varAutoInsertLastRecvQty

        If WELSALIXAdmin3x.varEnableMFGAutoGen = True Then
            cboBarcodeFormat.Enabled = False
        End If

    End Sub

    Private Sub chkEnableMFGAutoGen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableMFGAutoGen.CheckedChanged
        If chkEnableMFGAutoGen.Checked = True Then
            ' Unchecking re-enables the combo but leaves Code128 as its text.
            cboBarcodeFormat.Text = "Code128"
            cboBarcodeFormat.Enabled = False
        Else
            cboBarcodeFormat.Enabled = True
        End If
    End Sub
End Class
