''' <summary>
''' Inventory settings: how the stock list loads (varLoadInv... settings) and which items are the
''' prepaid reload and the redemption items (configuration PREPAID_ITEM and REDEMPTION_ITEM).
''' </summary>
Public Class frmInvSetting

    Private Sub frmInvSetting_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Try
            chkLoadInvAuto.Checked = WELSALIXAdmin3x.varLoadInvAuto
            chkLoadInvShowAllPrice.Checked = WELSALIXAdmin3x.varLoadInvShowAllPrice
            chkLoadInvShowSetOnly.Checked = WELSALIXAdmin3x.varLoadInvShowSetOnly
            populateItem(cboPrepaidItem, db_conn.getConfigPara("PREPAID_ITEM"))
            populateItem(cboRedemptionItem, db_conn.getConfigPara("REDEMPTION_ITEM"))
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub populateItem(ByVal cbo As ComboBox, ByVal selecteduuid As String)
        Dim dt As New DataTable
        getAdp("select itemuuid, itemcode from inventoryitem where (datedelete is null or DATEPART(year, datedelete) < 2010) and (offline is null or offline != '3') order by itemcode").Fill(dt)
        Dim blank As DataRow = dt.NewRow
        blank("itemuuid") = ""
        blank("itemcode") = ""
        dt.Rows.InsertAt(blank, 0)
        cbo.DataSource = dt
        cbo.ValueMember = "itemuuid"
        cbo.DisplayMember = "itemcode"
        cbo.SelectedValue = selecteduuid
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            WELSALIXAdmin3x.varLoadInvAuto = chkLoadInvAuto.Checked
            WELSALIXAdmin3x.varLoadInvShowAllPrice = chkLoadInvShowAllPrice.Checked
            WELSALIXAdmin3x.varLoadInvShowSetOnly = chkLoadInvShowSetOnly.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
            db_conn.setConfigPara("PREPAID_ITEM", If(cboPrepaidItem.SelectedValue, "").ToString)
            db_conn.setConfigPara("REDEMPTION_ITEM", If(cboRedemptionItem.SelectedValue, "").ToString)
            Dim msg As New frmTopMsgBox
            msg.showMsg("Data saved", 1300)
            Me.Close()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
