''' <summary>
''' Loads the quotation prefix, suffix, terms text and layout into the form, and writes them back on
''' save. Both handlers call WELSALIX3x.getBranchConfig, so each key is read and written through the
''' same family, either the _branch getters and setters or the plain ones. The layout is kept in
''' WELSALIXAdmin3x.varQuotationLayout.
''' </summary>
Public Class frmQuotationSetting
    Dim invoice_cls As New clsInvoice
    Dim populatingGroupPermission As Boolean = False
    Dim stock_cls As New ixlavel.clsStock(WELSALIX3x, db_conn)

    Private Sub frmAccInvoiceSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim branch As Boolean = WELSALIX3x.getBranchConfig()


        ' The three keys here are the ones the save handler writes, so load and save stay paired.
        If branch Then
            txtQuotationPrefix.Text = WELSALIX3x.getConfigPara_branch("QUOTE_PRE")
            txtQuotationSuffix.Text = WELSALIX3x.getConfigPara_branch("QUOTE_SUF")
            txtQuotationTnC.Text = WELSALIX3x.getConfigPara_branch("QUOTE_T&C")
        Else
            txtQuotationPrefix.Text = WELSALIX3x.getConfigPara("QUOTE_PRE")
            txtQuotationSuffix.Text = WELSALIX3x.getConfigPara("QUOTE_SUF")
            txtQuotationTnC.Text = WELSALIX3x.getConfigPara("QUOTE_T&C")
        End If

        ' The layout comes from the shared variable, not from the config keys above.
        cboQuotationLayout.Text = WELSALIXAdmin3x.varQuotationLayout
    End Sub


    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        Dim branch As Boolean = WELSALIX3x.getBranchConfig()

        ' An empty box is skipped, so clearing a field keeps the value already stored.
        If txtQuotationPrefix.Text <> "" Then
            If branch Then
                WELSALIX3x.setConfigPara_branch("QUOTE_PRE", txtQuotationPrefix.Text)
            Else
                WELSALIX3x.setConfigPara("QUOTE_PRE", txtQuotationPrefix.Text)
            End If
        End If

        If txtQuotationSuffix.Text <> "" Then
            If branch Then
                WELSALIX3x.setConfigPara_branch("QUOTE_SUF", txtQuotationSuffix.Text)
            Else
                WELSALIX3x.setConfigPara("QUOTE_SUF", txtQuotationSuffix.Text)
            End If
        End If

        If txtQuotationTnC.Text <> "" Then
            If branch Then
                WELSALIX3x.setConfigPara_branch("QUOTE_T&C", txtQuotationTnC.Text)
            Else
                WELSALIX3x.setConfigPara("QUOTE_T&C", txtQuotationTnC.Text)
            End If
        End If

        ' The layout is set even when empty, and before saveSetting_Adhoc runs.
        WELSALIXAdmin3x.varQuotationLayout = cboQuotationLayout.Text

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Setting saved")
        Me.Close()
    End Sub
End Class
