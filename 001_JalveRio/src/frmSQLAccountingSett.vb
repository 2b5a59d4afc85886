' Edits the SQL accounting connection, invoice numbering and export options held in shared
' WELSALIXAdmin3x variables. The form applies the TopMost preference on Load and copies the shared
' values into its controls when first shown. Clicking Save copies every control back and calls
' saveSetting_Adhoc, so edits stay in the controls until then. Browse and clear buttons only fill
' or empty text boxes, and the invoice fields drive a live sample label of the next invoice
' number.
Imports System.Math
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap

Public Class frmSQLAccountingSett

    ''' <summary>
    ''' Runs after Load, so the shared values overwrite whatever the designer put in the controls.
    ''' Setting the invoice texts here also fires their TextChanged handlers, which build the sample
    ''' label from the loaded values.
    ''' </summary>
    Private Sub frmSQLAccountingSett_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtSQLAccDBPath.Text = WELSALIXAdmin3x.varSQLAccDBPath
        txtSQLAccDBName.Text = WELSALIXAdmin3x.varSQLAccDBName
        txtSQLAccUsername.Text = WELSALIXAdmin3x.varSQLAccUsername
        txtSQLAccPassword.Text = WELSALIXAdmin3x.varSQLAccPassword
        txtSQLAccDefaultGLDebit.Text = WELSALIXAdmin3x.varSQLAccDefaultGLDebit
        txtSQLAccDefaultCompany.Text = WELSALIXAdmin3x.varSQLAccDefaultCompany
        txtSQLAccDefaultGLCredit.Text = WELSALIXAdmin3x.varSQLAccDefaultGLCredit

        txtSQLAccInvPrefix.Text = WELSALIXAdmin3x.varSQLAccInvPrefix.ToString()
        txtSQLAccNextInvNo.Text = WELSALIXAdmin3x.varSQLAccNextInvNo.ToString()
        txtSQLAccInvNoLen.Text = WELSALIXAdmin3x.varSQLAccInvNoLen.ToString()
        ' The checkbox's CheckedChanged handler runs only if this assignment changes its state, so
        ' the enabled state of the invoice fields follows the loaded value only in that case.
        chkSQLAccUseReceiptNo.Checked = WELSALIXAdmin3x.varSQLAccUseReceiptNo

        txtSQLAccExportLoc.Text = WELSALIXAdmin3x.varSQLAccExportLoc
        chkSQLACCExportCat.Checked = WELSALIXAdmin3x.varSQLACCExportCat
        chkSQLACCExportRecp.Checked = WELSALIXAdmin3x.varSQLACCExportRecp
        chkSQLACCExportCatItem.Checked = WELSALIXAdmin3x.varSQLACCExportCatItem
        chkSQLACCExportCust.Checked = WELSALIXAdmin3x.varSQLACCExportCust
    End Sub

    ''' <summary>
    ''' Writes all fields back, including the invoice fields while they are disabled, before calling
    ''' saveSetting_Adhoc. The confirmation message follows once that call returns.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        WELSALIXAdmin3x.varSQLAccDBPath = txtSQLAccDBPath.Text
        WELSALIXAdmin3x.varSQLAccDBName = txtSQLAccDBName.Text
        WELSALIXAdmin3x.varSQLAccUsername = txtSQLAccUsername.Text
        WELSALIXAdmin3x.varSQLAccPassword = txtSQLAccPassword.Text
        WELSALIXAdmin3x.varSQLAccDefaultGLDebit = txtSQLAccDefaultGLDebit.Text
        WELSALIXAdmin3x.varSQLAccDefaultCompany = txtSQLAccDefaultCompany.Text
        WELSALIXAdmin3x.varSQLAccDefaultGLCredit = txtSQLAccDefaultGLCredit.Text
        WELSALIXAdmin3x.varSQLAccInvPrefix = txtSQLAccInvPrefix.Text
        WELSALIXAdmin3x.varSQLAccNextInvNo = txtSQLAccNextInvNo.Text
        WELSALIXAdmin3x.varSQLAccInvNoLen = txtSQLAccInvNoLen.Text
        WELSALIXAdmin3x.varSQLAccUseReceiptNo = chkSQLAccUseReceiptNo.Checked

        WELSALIXAdmin3x.varSQLAccExportLoc = txtSQLAccExportLoc.Text
        WELSALIXAdmin3x.varSQLACCExportCat = chkSQLACCExportCat.Checked
        WELSALIXAdmin3x.varSQLACCExportRecp = chkSQLACCExportRecp.Checked
        WELSALIXAdmin3x.varSQLACCExportCatItem = chkSQLACCExportCatItem.Checked
        WELSALIXAdmin3x.varSQLACCExportCust = chkSQLACCExportCust.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved")
    End Sub

    Private Sub frmSQLAccountingSettg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
    End Sub

    Private Sub btnSQLAccDBPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSQLAccDBPath.Click
        OpenFileDlg.FileName = ""
        OpenFileDlg.Filter = "dcf (*.dcf)|*.dcf"
        If OpenFileDlg.ShowDialog() = DialogResult.OK Then
            ' Each backslash is doubled in the stored path, so C:\data\acc.dcf becomes
            ' C:\\data\\acc.dcf.
            txtSQLAccDBPath.Text = OpenFileDlg.FileName.Replace("\", "\\")
        End If
    End Sub

    Private Sub btnSQLAccDBName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSQLAccDBName.Click
        OpenFileDlg.FileName = ""
        OpenFileDlg.Filter = "fdb (*.fdb)|*.fdb"
        If OpenFileDlg.ShowDialog() = DialogResult.OK Then
            ' Keeps only the file name and drops its folder, so D:\db\ACC.FDB gives ACC.FDB.
            txtSQLAccDBName.Text = Path.GetFileName(OpenFileDlg.FileName)
        End If
    End Sub

    Private Sub btnClearSQLAccDBPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSQLAccDBPath.Click
        txtSQLAccDBPath.Text = ""
    End Sub



    ''' <summary>
    ''' The sample is the prefix plus the next number, left-padded with zeros to the length field:
    ''' prefix INV, number 42 and length 6 give Sample: INV000042. Val turns non-numeric length text
    ''' into 0, and a width no larger than the number leaves it unpadded.
    ''' </summary>
    Private Sub txtSQLAccInvPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQLAccInvPrefix.TextChanged
        lblSample.Text = "Sample: " & txtSQLAccInvPrefix.Text & txtSQLAccNextInvNo.Text.PadLeft(CInt(Val(txtSQLAccInvNoLen.Text)), "0"c)
    End Sub

    ''' <summary>
    ''' Uses the same expression as the prefix handler, so the sample refreshes whichever of the
    ''' three fields changes.
    ''' </summary>
    Private Sub txtSQLAccNextInvNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQLAccNextInvNo.TextChanged
        lblSample.Text = "Sample: " & txtSQLAccInvPrefix.Text & txtSQLAccNextInvNo.Text.PadLeft(CInt(Val(txtSQLAccInvNoLen.Text)), "0"c)
    End Sub

    Private Sub txtSQLAccInvNoLen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQLAccInvNoLen.TextChanged
        lblSample.Text = "Sample: " & txtSQLAccInvPrefix.Text & txtSQLAccNextInvNo.Text.PadLeft(CInt(Val(txtSQLAccInvNoLen.Text)), "0"c)
    End Sub

    Private Sub chkSQLAccUseReceiptNo_CheckedChanged(sender As Object, e As EventArgs) Handles chkSQLAccUseReceiptNo.CheckedChanged
        ' Ticking locks the three invoice numbering fields and unticking unlocks them. Their
        ' values are kept and still saved.
        If chkSQLAccUseReceiptNo.Checked = True Then
            txtSQLAccInvPrefix.Enabled = False
            txtSQLAccNextInvNo.Enabled = False
            txtSQLAccInvNoLen.Enabled = False
        Else
            txtSQLAccInvPrefix.Enabled = True
            txtSQLAccNextInvNo.Enabled = True
            txtSQLAccInvNoLen.Enabled = True

        End If
    End Sub

    Private Sub btnSQLAccExportLoc_Click(sender As Object, e As EventArgs) Handles btnSQLAccExportLoc.Click
        ' Creates a new dialog on each click, and cancelling leaves the previous export folder
        ' untouched.
        Dim fbdSQLAcc As New FolderBrowserDialog
        If fbdSQLAcc.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtSQLAccExportLoc.Text = fbdSQLAcc.SelectedPath()
        End If

    End Sub

    Private Sub btnSQLAccExportLocClear_Click(sender As Object, e As EventArgs) Handles btnSQLAccExportLocClear.Click
        txtSQLAccExportLoc.Text = ""
    End Sub

End Class
