' Barcode printing settings form: on load it fills currency, barcode format and printer name from
' the shared WELSALIXAdmin3x settings, the printer button writes the chosen printer to prt4.vxd,
' and save copies the fields back before persisting and closing.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class frmBarcodePrinterSetting
    Private Sub tsBtnSave_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSave.Click
        ' The fields are copied into the shared settings before saveSetting_Adhoc runs, so that
        ' call stores the edited values.
        WELSALIXAdmin3x.varBarcodeFormat = cboBarcodeFormat.Text
        WELSALIXAdmin3x.varCurrency = txtCurrency.Text
        ' Without WELSALIX3x, an empty UUID is saved with True.
        If WELSALIX3x Is Nothing Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", True)
        Else
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        End If

        frmTopMsgBox.showMsg("Setting Saved.", True, "", False, "", False, "", False, 1000, True, True)

        Me.Close()
    End Sub

    Private Sub frmBarcodePrinterSetting_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' The printer name is shown only when the printer file exists, so the box stays empty
        ' until a printer has been chosen.
        If File.Exists(SettingLoc & "\prt4.vxd") = True Then
            txtBarcodePrinter.Text = WELSALIXAdmin3x.getBarCodePrinter.PrinterName

        End If
        txtCurrency.Text = WELSALIXAdmin3x.varCurrency
        cboBarcodeFormat.Text = WELSALIXAdmin3x.varBarcodeFormat
    End Sub

    Private Sub btnBarcodePrinter_Click(sender As System.Object, e As System.EventArgs) Handles btnBarcodePrinter.Click
        PrinterDlg.ShowDialog()
        Dim myStream As Stream
        myStream = New FileStream(SettingLoc & "\prt4.vxd", FileMode.OpenOrCreate)
        Dim b As New BinaryFormatter
        ' The surrogate selector from clsAdmin3x controls how the cloned PrinterSettings object is
        ' written to the file.
        b.SurrogateSelector = ixlavel.clsAdmin3x.PrinterSettingsSurrogate.selector()
        b.Serialize(myStream, PrinterDlg.PrinterSettings.Clone())
        myStream.Close()
        txtBarcodePrinter.Text = PrinterDlg.PrinterSettings.PrinterName.ToString
    End Sub
End Class
