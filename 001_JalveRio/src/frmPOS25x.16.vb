' Applies a posLayout settings object to the POS form. The layout method moves header and
' operation controls into two auto-sizing flow panels and sets each control's visibility, margins
' and fonts from the layout's flags. It then sizes the tab area, the item panel and the
' front-button splitter from the heights that result. The form and three containers are suspended
' at the start and resumed part-way or at the end, so size reads such as flowHeader.Height see the
' settled layout. adjustMemberInfo repeats only the tab-area fitting step and returns Nothing.
Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    Public Sub layout(ByVal L As posLayout)

        ' A zero tableFontSize makes the call hide only the webcam control and leave everything
        ' else untouched. It also returns before any SuspendLayout call, so nothing needs
        ' resuming, and the Font constructor below never receives the zero size it rejects.
        If L.tableFontSize = 0 Then
            CameraControl1.Visible = False
            Exit Sub
        End If

        ' Each SuspendLayout here is paired with a ResumeLayout further down: flowHeader once the
        ' header is filled, flowOps after its buttons, and spTime and the form near the end.
        Me.SuspendLayout()
        flowHeader.SuspendLayout()
        flowOps.SuspendLayout()
        spTime.SuspendLayout()

        flowHeader.Dock = DockStyle.Top
        flowHeader.AutoSize = True
        ' The Contains checks skip controls already in the panel. On the first run, the order of
        ' these re-parenting blocks sets the left-to-right order of the header.
        If Not flowHeader.Controls.Contains(p_receiptno) Then
            p_receiptno.Parent = flowHeader
        End If
        p_receiptno.Visible = L.receiptNo
        p_receiptno.Margin = New Padding(1)
        If Not flowHeader.Controls.Contains(p_contact) Then
            p_contact.Parent = flowHeader
        End If
        p_contact.Visible = L.Contact
        p_contact.Margin = New Padding(1)

        ' A read-only contact disables both the contact picker and the detail button, while the
        ' search button follows its own flag.
        leContacts.Enabled = Not L.Contact_ReadOnly
        btnDetail.Enabled = Not L.Contact_ReadOnly
        btnContacts.Enabled = L.Contact_Search


        If Not flowHeader.Controls.Contains(p_table) Then
            p_table.Parent = flowHeader
        End If
        p_table.Visible = L.table
        p_table.Margin = New Padding(1)
        txtTableName.Font = New Font("Microsoft Sans Serif", CSng(L.tableFontSize), FontStyle.Regular)

        If Not flowHeader.Controls.Contains(p_pax) Then
            p_pax.Parent = flowHeader
        End If
        p_pax.Visible = L.Pax
        p_pax.Margin = New Padding(1)

        cboCurrency.Visible = L.Currency

        btnPosStatus.Visible = L.PosStatus
        btnPosStatus.Margin = New Padding(1)

        btnItemTotalCalc.Visible = L.SplitPay
        btnItemTotalCalc.Margin = New Padding(1)
        lblmemberstatus.Visible = L.memberInfo

        btnTransRemarkTop.Visible = L.btnTransRemarkTop
        btnTransRemarkTop.Text = L.txtTransRemarkTop
        btnTransRemarkTop.Margin = New Padding(1)

        If Not flowHeader.Controls.Contains(p_pager) Then
            p_pager.Parent = flowHeader
        End If
        ' The pager is shown only when the global pager switch and the layout's pager flag are
        ' both true.
        p_pager.Visible = If(WELSALIXAdmin3x.varPagerEnable, L.pager, False)
        p_pager.Margin = New Padding(1)

        If Not flowHeader.Controls.Contains(p_template) Then
            p_template.Parent = flowHeader
        End If
        p_template.Visible = L.template
        p_template.Margin = New Padding(1)

        ' The header is resumed before the tab area is placed, so its auto-sized height reflects
        ' the panels just shown or hidden.
        flowHeader.ResumeLayout()

        '--- tab control below header: ------------------
        tabLeft.Location = New Point(flowHeader.Location.X, flowHeader.Location.Y + flowHeader.Height)
        tabLeft.Width = flowHeader.Width
        ' The tab area fills the rest of Panel1 minus 25 pixels. For example, a Panel1 600 high
        ' with an 80-high header gives a tab height of 495.
        tabLeft.Height = SplitPOS.Panel1.Height - flowHeader.Height - 25

        ' Crumbs is searched for through all nested controls of Panel2. If it is found, it sits at
        ' the top and genPanel fills the height left below it. For example, a Panel2 400 high with
        ' 40-high crumbs puts genPanel at y 40 with height 360.
        Dim ctl() As Control = splitItems.Panel2.Controls.Find("Crumbs", True)
        If ctl.Count > 0 Then
            Dim c As FlowLayoutPanel = CType(ctl(0), FlowLayoutPanel)

            c.Location = New Point(0, 0)
            c.Width = splitItems.Panel2.Width
            genPanel.Location = New Point(c.Location.X, c.Height)
            genPanel.Width = splitItems.Panel2.Width
            genPanel.Height = splitItems.Panel2.Height - c.Height
        Else
            ' Without a crumb strip, genPanel takes the whole of Panel2, but only if it exists.
            If genPanel IsNot Nothing Then
                genPanel.Location = New Point(0, 0)
                genPanel.Width = splitItems.Panel2.Width
                genPanel.Height = splitItems.Panel2.Height
            End If

        End If

        flowOps.Dock = DockStyle.Top
        flowOps.AutoSize = True
        If Not flowOps.Controls.Contains(p_searchItem) Then
            p_searchItem.Parent = flowOps
        End If
        p_searchItem.Visible = L.searchItem
        p_searchItem.Margin = New Padding(1)

        btnSelectAll.Visible = L.AdvanceSearch
        dtpNewReceiptDate.Visible = L.showDate
        cboServiceBy.Visible = L.OpenedBy

        cboServiceBy.Font = New Font("Microsoft Sans Serif", CSng(L.OpenedByFontSize), FontStyle.Regular)

        btnAlert.Visible = L.btnAlert
        btnAlert.Margin = New Padding(1)
        btnTableLayout.Visible = L.btnLayout
        btnTableLayout.Margin = New Padding(1)

        If Not flowOps.Controls.Contains(p_scanTextBox) Then
            p_scanTextBox.Parent = flowOps
        End If
        p_scanTextBox.Visible = L.scanTextBox
        p_scanTextBox.Margin = New Padding(1)

        If Not flowOps.Controls.Contains(p_scanTextBox2) Then
            p_scanTextBox2.Parent = flowOps
        End If
        p_scanTextBox2.Visible = L.scanTextBox2
        p_scanTextBox2.Margin = New Padding(1)

        btnPaymentDetail.Visible = L.btnPaymentDetail
        btnPaymentDetail.Margin = New Padding(1)
        btnLocker.Visible = L.btnLocker
        btnLocker.Margin = New Padding(1)


        btnPriceChecker.Visible = L.btnPriceChecker
        btnPriceChecker.Margin = New Padding(1)

        If Not flowOps.Controls.Contains(CameraControl1) Then
            CameraControl1.Parent = flowOps
        End If
        CameraControl1.Visible = L.webcam
        CameraControl1.Margin = New Padding(1)
        ' With the webcam on, the row is not broken after the first scan box, so the camera
        ' follows on the same row. With it off, that scan box ends its row.
        If L.webcam Then
            flowOps.SetFlowBreak(p_scanTextBox, False)
            CameraControl1.Start()
        Else
            flowOps.SetFlowBreak(p_scanTextBox, True)
            CameraControl1.Stop()
        End If

        flowOps.SetFlowBreak(p_scanTextBox2, True)

        If Not flowOps.Controls.Contains(btnHome) Then
            btnHome.Parent = flowOps
        End If
        btnHome.Visible = True
        btnHome.Margin = New Padding(1)

        If Not flowOps.Controls.Contains(btnSet) Then
            btnSet.Parent = flowOps
        End If
        btnSet.Visible = L.setBtn
        btnSet.Margin = New Padding(1)

        If Not flowOps.Controls.Contains(btnCheckOrder) Then
            btnCheckOrder.Parent = flowOps
        End If
        btnCheckOrder.Visible = L.chkOrder
        btnCheckOrder.Margin = New Padding(1)

        btnMenu.Visible = L.topMenu
        btnMenu.Margin = New Padding(1)

        mnu1.Visible = L.topMenuStrip

        If Not flowOps.Controls.Contains(btnNew3) Then
            btnNew3.Parent = flowOps
        End If
        btnNew3.Visible = True
        btnNew3.Margin = New Padding(1)
        If Not flowOps.Controls.Contains(btnDel3) Then
            btnDel3.Parent = flowOps
        End If
        btnDel3.Visible = True
        btnDel3.Margin = New Padding(1)
        btnKeyBoard.Visible = L.keyboard
        btnKeyBoard.Margin = New Padding(1)
        flowOps.ResumeLayout()


        If pos_cls IsNot Nothing Then
            ' The splitter is only widened, to 266, and only after pos_cls reports startup
            ' complete. Any exception from setting the distance, for example when the container is
            ' too small, is ignored and the old distance stays.
            If splitFrontButtons.SplitterDistance < 266 And pos_cls.fgStartUpComplate Then
                Try
                    splitFrontButtons.SplitterDistance = 266
                Catch ex As Exception
                End Try
            End If
        End If

        lblFrontRoundUp.Visible = L.frontRoundUp
        txtFront_RoundUp.Visible = L.frontRoundUp

        lblFrontTendered.Visible = L.frontTendered
        txtFront_Tendered.Visible = L.frontTendered
        btnFrontTendered.Visible = L.frontTendered
        lblFrontChange.Visible = L.frontChange
        txtFront_Change.Visible = L.frontChange

        btnFront_ExtraDiscount.Visible = L.frontExtraDisc
        btnFront_Order.Visible = L.frontOrder
        btnFront_Other.Visible = L.frontOther
        btnFront_Exact.Visible = L.frontExact
        btnFront_Exact.Text = L.frontExactTxt
        btnFront_Cash.Visible = L.frontCash
        btnOrderKioskInfo.Visible = L.btnOrderKioskInfo

        tReceiptDate.PageVisible = L.tabDate
        tOther.PageVisible = L.tabOther
        tAttach.PageVisible = L.tabAttach
        tVehicle.PageVisible = L.tabVehicle
        tPet.PageVisible = L.tabPet

        chkEditGrid.Visible = L.editGrid
        ' The edit-grid box sits 10 pixels from gcPOS's right edge, and the expand-set box 10
        ' pixels left of it. For example, with widths of 800, 100 and 90, they land at x 690 and x
        ' 590. The expand-set box is positioned from the edit-grid width even when that box is
        ' hidden.
        chkEditGrid.Location = New Point(gcPOS.Width - chkEditGrid.Width - 10, 12)
        chkExpandSet.Location = New Point(gcPOS.Width - chkEditGrid.Width - 10 - chkExpandSet.Width - 10, 12)
        chkExpandSet.BackColor = Color.FromArgb(153, 180, 209)


        spTime.ResumeLayout()
        ' Switching Dock to None and back to Fill makes spTime re-fit its parent after resuming,
        ' so the Panel1 width read below is current.
        spTime.Dock = DockStyle.None
        spTime.Dock = DockStyle.Fill
        ' The date picker gets 70% of Panel1 and the service-by box 30%. For example, a width of
        ' 300 gives 210 and 90, and fractional results are rounded by the conversion to an integer
        ' width.
        dtpNewReceiptDate.Width = spTime.Panel1.Width * 0.7
        cboServiceBy.Width = spTime.Panel1.Width * 0.3

        ' The item grid's row font is rebuilt on every call from itemFontSize.
        gvPOS.Appearance.Row.Font = New Font("Tahoma", L.itemFontSize, FontStyle.Regular)
        gvPOS.OptionsSelection.EnableAppearanceHideSelection = False 'hide row color selection when not focus
        Me.ResumeLayout()


    End Sub

    ''' <summary>
    ''' Re-fits the tab area below the header's current height without reapplying any other layout
    ''' flag. The returned value is always Nothing.
    ''' </summary>
    Function adjustMemberInfo() As Object

        tabLeft.Location = New Point(flowHeader.Location.X, flowHeader.Location.Y + flowHeader.Height)
        tabLeft.Width = flowHeader.Width
        tabLeft.Height = SplitPOS.Panel1.Height - flowHeader.Height - 25

        Return Nothing
    End Function

End Class
