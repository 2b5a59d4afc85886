' Small handler classes nested in frmPOS4, each holding the controls or POS form it needs as
' public fields and exposing methods with event-handler signatures. The fields must be assigned
' before a handler runs, because every method reads them directly. Several handlers load a shared
' dialog form with values from the focused grid row or a control's Tag, show it modally, and some
' clear that preload afterwards. Others copy a dialog's result back onto POS buttons, grid rows or
' text boxes. The receipt lookup queries pos_attach with a wildcard match and lets the user pick
' when more than one sale matches.
Imports ixlavel
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Data.SqlClient
Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    Partial Friend Class ck
        ''' <summary>
        ''' Grid whose master rows are walked and re-expanded when its data source changes; aja is
        ''' the form whose panels and gvPOS the handlers use.
        ''' </summary>
        Public aix As DevExpress.XtraGrid.Views.Grid.GridView
        Public aja As frmPOS4

        ''' <summary>
        ''' Rebuilds the category side panel and then refreshes every master row's detail view,
        ''' ending with the grid scrolled to the focused row.
        ''' </summary>
        Public Sub gvPOS_dataSourceChanged()
            aja.genPanel.Controls.Clear()
            ' The generated panel is sized 32 pixels shorter than the splitter's second panel
            ' before the breadcrumb and buttons are added into it.
            aja.genPanel.Height = aja.itemSpliter1.Panel2.Height - 32
            ' An empty path is passed, so the breadcrumb is built from its starting level for the
            ' current populatingCategory.
            aja.buildBreadCrumb("", aja.itemSpliter1.Panel2)
            aja.populateCategoryButton(aja.populatingCategory, aja.genPanel)
            Dim m As Integer = 0
            ' Row handles are tried from 0 upward until IsValidRowHandle fails, so m ends as the
            ' row count; with three rows it stops at 3.
            While aix.IsValidRowHandle(m)
                ' Collapsing before expanding makes each master row's detail view be built again
                ' against the new data.
                aix.CollapseMasterRow(m)
                aix.ExpandMasterRow(m)


                m += 1
            End While

            ' m - 1 is the last valid handle, so the last row is brought into view before the top
            ' row is set to the focused one.
            aix.MakeRowVisible(m - 1)
            aix.Invalidate()
            aix.TopRowIndex = aix.FocusedRowHandle


        End Sub
        Friend Class cl
            ''' <summary>
            ''' gvOption is the detail view whose click this handles; posScope gives access to the
            ''' POS form through its aja field.
            ''' </summary>
            Public gvOption As DevExpress.XtraGrid.Views.Grid.GridView
            Public posScope As ck
            ''' <summary>
            ''' Only clicks in the "option" column act: the option dialog is loaded from the focused
            ''' row, shown modally, and the second display is refreshed afterwards.
            ''' </summary>
            Public Sub gvPOSOption_RowCellClick(ByVal sender As Object, ByVal ea As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)
                Dim currow As DataRow = gvOption.GetFocusedDataRow
                If ea.Column.FieldName = "option" Then
                    Dim itm_tag As item_tag = currow("item_tag")

                    frmOption4x.currentCellcol = ea.Column.ColumnHandle
                    frmOption4x.currentCellrow = ea.RowHandle
                    ' The column handle comes from the main gvPOS grid, while the row handle comes
                    ' from the clicked detail view.
                    frmOption4x.optionuuid_Cellcol = posScope.aja.gvPOS.Columns("optionuuid").ColumnHandle
                    frmOption4x.optionuuid_Cellrow = ea.RowHandle
                    frmOption4x.selectMode = True
                    ' The item_tag object stored in the row supplies the per-item limit on how
                    ' many options may be chosen.
                    frmOption4x.optionsLimit = itm_tag.options_limit


                    Dim itemuuid As String = currow("itemuuid")
                    frmOption4x.lblItemName.Text = currow("item")
                    frmOption4x.currentOptionUUID = currow("optionuuid")
                    frmOption4x.currentItemUUID = itemuuid
                    frmOption4x.isSet = True


                    frmOption4x.currentDatarow = currow


                    Dim opt As String = currow("optionuuid")
                    ' Stored option uuids are joined with "|~|"; wrapping in quotes and replacing
                    ' the separator turns "a|~|b" into "'a','b'", a quoted list for loadOption.
                    opt = "'" & opt & "'"
                    opt = Replace(opt, "|~|", "','")


                    frmOption4x.loadOption(itemuuid, opt, "")
                    ' The raw, unquoted optionuuid string is passed here, unlike the quoted list
                    ' given to loadOption.
                    frmOption4x.loadSelectedOption(currow("optionuuid"))

                    ' ShowDialog blocks, so the second-display update below runs only after the
                    ' option dialog closes.
                    frmOption4x.ShowDialog()

                    ' Any exception from the second-display update is swallowed, so it cannot
                    ' interrupt the POS screen.
                    Try
                        If WELSALIXAdmin3x.varDualScreen Then
                            frm2ndDisplay3x.updateSetRow(currow)
                        End If
                    Catch ex As Exception

                    End Try
                End If


            End Sub
        End Class
    End Class

    Friend Class cm
        ''' <summary>
        ''' sender is the button set when the handler was attached; the eventSender argument is not
        ''' used.
        ''' </summary>
        Public sender As Object
        Public Sub itemButton_edit_click(ByVal eventSender As Object, ByVal e As System.EventArgs)
            ' The button's Tag holds the set uuid, which is preloaded into the set dialog and
            ' reset to "" after it closes so later openings start without it.
            Dim setuuid As String = sender.tag
            frmItemSet3x.preloadSetuuid = setuuid
            frmItemSet3x.ShowDialog()
            frmItemSet3x.preloadSetuuid = ""

        End Sub
    End Class

    Friend Class co
        Public sender As Object
        Public Sub categoryButton_edit_click(ByVal eventSender As Object, ByVal e As System.EventArgs)
            Dim cat As New clsCategory
            ' The category list is fetched with the fixed 1900-01-01 timestamp passed for both
            ' arguments.
            Dim catArr As ArrayList = cat.populateTreeCatArr("1900-01-01 00:00:00", "1900-01-01 00:00:00")
            Dim catuuid As String = sender.tag
            Dim catObj As clsCategory = Nothing
            ' The loop does not stop at a match, so if several categories share the uuid the last
            ' one is used; with no match catObj stays Nothing.
            For Each c As clsCategory In catArr
                If c.categoryuuid = catuuid Then
                    catObj = c
                End If
            Next
            Dim rtnCat As clsCategory = catObj
            frmCategory3x.preloadCategory = rtnCat
            frmCategory3x.ShowDialog()
            ' Clearing the preload after the modal dialog returns keeps the next opening of the
            ' category form from reusing this category.
            frmCategory3x.preloadCategory = Nothing
        End Sub
    End Class

    Friend Class cp
        Public sender As Object
        Public posForm As frmPOS4
        Public Sub itemButton_edit_click(ByVal eventSender As Object, ByVal e As System.EventArgs)
            ' Tag is read late-bound and must expose an itemuuid member, from which the item's
            ' price uuid is looked up before the POS form edits the item.
            Dim itemuuid As String = sender.Tag.itemuuid

            Dim priceuuid As String = inventory3x_cls.getPriceUUID(itemuuid)


            posForm.editSelectedItem(itemuuid, priceuuid)
        End Sub
    End Class


    Friend Class cq

        Public gvOption As DevExpress.XtraGrid.Views.Grid.GridView
        Public posForm As frmPOS4
        ''' <summary>
        ''' Performs the same option-dialog steps as the nested handler above, but reaches gvPOS
        ''' through posForm directly.
        ''' </summary>
        Public Sub gvPOSOption_RowCellClick(ByVal sender As Object, ByVal ea As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)
            Dim currow As DataRow = gvOption.GetFocusedDataRow
            If ea.Column.FieldName = "option" Then
                Dim itm_tag As item_tag = currow("item_tag")

                frmOption4x.currentCellcol = ea.Column.ColumnHandle
                frmOption4x.currentCellrow = ea.RowHandle
                frmOption4x.optionuuid_Cellcol = posForm.gvPOS.Columns("optionuuid").ColumnHandle
                frmOption4x.optionuuid_Cellrow = ea.RowHandle
                frmOption4x.selectMode = True
                frmOption4x.optionsLimit = itm_tag.options_limit


                Dim itemuuid As String = currow("itemuuid")
                frmOption4x.lblItemName.Text = currow("item")
                frmOption4x.currentOptionUUID = currow("optionuuid")
                frmOption4x.currentItemUUID = itemuuid
                frmOption4x.isSet = True


                frmOption4x.currentDatarow = currow


                ' "a|~|b" becomes "'a','b'" for loadOption; the unquoted value goes to
                ' loadSelectedOption.
                Dim opt As String = currow("optionuuid")
                opt = "'" & opt & "'"
                opt = Replace(opt, "|~|", "','")


                frmOption4x.loadOption(itemuuid, opt, "")
                frmOption4x.loadSelectedOption(currow("optionuuid"))

                frmOption4x.ShowDialog()

                Try
                    If WELSALIXAdmin3x.varDualScreen Then
                        frm2ndDisplay3x.updateSetRow(currow)
                    End If
                Catch ex As Exception

                End Try
            End If


        End Sub


    End Class


    Friend Class cu
        Public cbo_close As System.Windows.Forms.ComboBox
        Public frm As System.Windows.Forms.Form
        Public posForm As frmPOS4
        ''' <summary>
        ''' Only when the opened-by setting is on, the chosen user code and its admin uuid are
        ''' written into Serv and ServByid of every row from 0 to RowCount - 1.
        ''' </summary>
        Public Sub btn_apply_click(ByVal sender As Object, ByVal e As System.EventArgs)
            If WELSALIXAdmin3x.varPosCompulServiceByUsingOpenedBy = True Then
                Dim openedby As String = employee3x_cls.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(cbo_close.Text))

                For i As Integer = 0 To posForm.gvPOS.RowCount - 1
                    Dim currow As DataRow = posForm.gvPOS.GetDataRow(i)
                    currow("Serv") = cbo_close.Text
                    currow("ServByid") = openedby
                Next
            End If

        End Sub
        ''' <summary>
        ''' A non-empty choice shows that user code on btnUser and empties its Tag; an empty choice
        ''' falls back to the logged-in user's name and admin uuid. Either way the popup form
        ''' closes.
        ''' </summary>
        Public Sub btn_choose_click(ByVal sender As Object, ByVal e As System.EventArgs)

            If cbo_close.Text <> "" Then
                Dim openedby As String = employee3x_cls.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(cbo_close.Text))
                posForm.btnUser.Text = cbo_close.Text
                posForm.btnUser.Tag = ""

            Else
                posForm.btnUser.Text = WELSALIX3x.currentUsername
                posForm.btnUser.Tag = WELSALIX3x.currentAdminUUID
            End If


            frm.Close()
        End Sub
    End Class

    Friend Class cv
        Public serviceCbo As DevExpress.XtraEditors.GridLookUpEdit
        Public posForm As frmPOS4
        ''' <summary>
        ''' Whenever the lookup gains focus, XwKey1 on the POS form is pointed at it.
        ''' </summary>
        Public Sub serviceCbo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
            posForm.XwKey1.focusCtrl = Me.serviceCbo
        End Sub
    End Class

    Friend Class cw

        Public txt_event_search As System.Windows.Forms.TextBox
        Public posForm As frmPOS4
        ''' <summary>
        ''' Does nothing unless the appointment module check passes. Tag holds the selected event
        ''' uuid; the event form is filled from it and its save button relabelled "Update".
        ''' </summary>
        Public Sub btn_EvDrop_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            If SN3x.checkModule("appointment", False) = False Then
                Exit Sub
            End If
            If Me.txt_event_search.Tag <> "" Then
                Dim ev As clsEvent3x.calendarEvent = event_dll.getEv(Me.txt_event_search.Tag)
                frmEvent.populateEventCattoCbo()
                frmEvent.populateTxtViaEv(ev)
                frmEvent.eventuuid = Me.txt_event_search.Tag
                frmEvent.BtnSave.Text = "Update"
                frmEvent.ShowDialog()
            Else
                MessageBox.Show("Nothing selected.")
            End If

        End Sub

        ''' <summary>
        ''' After the picker closes with a selection, the event's table goes into the payment record
        ''' and the table button, and its uuid and subject go into the search box.
        ''' </summary>
        Public Sub btnEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            frmSelectEvent3x.ShowDialog()
            If frmSelectEvent3x.selectedEventUUID <> "" Then
                Me.txt_event_search.Tag = frmSelectEvent3x.selectedEventUUID
                Dim ev As clsEvent3x.calendarEvent = event_dll.getEv(Me.txt_event_search.Tag)

                posForm.rcpPayment.tableNo = ev.reserve_table_no
                posForm.btnTable.Tag = ev.reserve_table_no
                posForm.btnTable.Text = ev.reserve_table_name
                Me.txt_event_search.Tag = ev.eventuuid
                Me.txt_event_search.Text = ev.subject
                ' The customer button is changed only when the event carries a customer uuid;
                ' otherwise the current customer stays.
                If ev.customeruuid IsNot Nothing Then
                    posForm.btnCustomer.Tag = ev.customeruuid
                    posForm.btnCustomer.Text = ev.comname
                End If

            End If
        End Sub


    End Class

    Friend Class cx
        Public DataGridView1 As System.Windows.Forms.DataGridView
        Public txtReceipt As System.Windows.Forms.TextBox
        Public txtNo As System.Windows.Forms.TextBox
        Public posForm As frmPOS4
        ''' <summary>
        ''' Looks up a past sale by the typed receipt number and loads it into the POS form, or
        ''' shows a short not-found message.
        ''' </summary>
        Public Sub btnReceipt_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim no As String = txtNo.Text

            If no = "" Then
                Exit Sub
            End If
            ' The typed number is kept in no and written back after clear(False), so the lookup
            ' still uses what the user entered.
            posForm.clear(False)
            txtNo.Text = no
            posForm.posReceipt.receiptno = ""
            If txtNo.Text <> "" Then
                posForm.posReceipt.receiptno = txtNo.Text
                Dim posuuid As String = ""
                Dim pos_dt As DataTable
                Dim pos_sql As String
                Dim pos_adp As SqlDataAdapter

                If posuuid = "" Then
                    pos_dt = New DataTable
                    pos_sql = ""

                    ' Grouping by posuuid yields one row per matching sale; attachments whose
                    ' offline value is 3 are skipped, while empty or null values are kept.
                    pos_sql = "Select pos.posuuid, count(pos.posuuid) as pos_c from pos_attach left join pos on pos.posuuid=pos_attach.posuuid where pos_attach.attach_dtl like @receiptno and pos.companyid=" & WELSALIX3x.companyid & " and (pos_attach.offline !=3 or pos_attach.offline='' or pos_attach.offline is null) group by pos.posuuid;"
                    pos_adp = getAdp(pos_sql)
                    ' The number is wrapped in % on both sides, so "123" also matches an
                    ' attach_dtl such as "A1234"; that is why more than one sale can match.
                    pos_adp.SelectCommand.Parameters.AddWithValue("@receiptno", "%" & posForm.posReceipt.receiptno & "%")
                    pos_adp.Fill(pos_dt)
                    If pos_dt.Rows.Count > 0 Then
                        ' With several matching sales the user picks one in the matched-receipts
                        ' dialog; with exactly one, its posuuid is used directly.
                        If pos_dt.Rows.Count > 1 Then

                            frmMatchedReceipts3x.transnoTagQ = posForm.posReceipt.receiptno
                            frmMatchedReceipts3x.Location = New Point(posForm.Location.X, 200)
                            ' A failure to set the splitter distance is ignored so the dialog
                            ' still opens.
                            Try
                                frmMatchedReceipts3x.SplitContainer1.SplitterDistance = 440
                            Catch ex As Exception

                            End Try
                            frmMatchedReceipts3x.ShowDialog()
                            posuuid = frmMatchedReceipts3x.selectedposuuid

                        Else
                            posuuid = pos_dt(0)("posuuid").ToString

                        End If

                    End If
                End If
                If posuuid = "" Then
                    Dim showrecord As New frmTopMsgBox()
                    showrecord.Label1.Text = "The receipt not exist"
                    showrecord.Label1.Visible = True
                    ' The message is shown without blocking, with its auto-off timer set to 1300
                    ' ms, and the receipt button goes back to the prefix plus the running number.
                    showrecord.Timer_autooff.Interval = 1300
                    showrecord.Timer_autooff.Enabled = True
                    showrecord.Show()
                    posForm.btnReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo
                Else

                    posForm.populatePOS(posuuid, False, "", False)


                End If

            End If

        End Sub

        Public Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            txtNo.Text = ""
        End Sub

        Public Sub btnParkOut_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            If txtReceipt.Text <> "" Then
                ' The four cells are an empty first column, the typed text, "OTHER" and a quantity
                ' of "1"; nothing is added when the box is empty.
                Dim qty As String() = New String() {"", txtReceipt.Text, "OTHER", "1"}

                Me.DataGridView1.Rows.Add(qty)
                txtReceipt.Text = ""
            End If

        End Sub
    End Class


    Friend Class cy
        Public txtJSNo As System.Windows.Forms.TextBox
        Public posForm As frmPOS4
        Public Sub TextBox_QOHClickedCapture(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Tag holds the job uuid set by btnOpticalJobsheet_Click; while it is empty, clicking
            ' opens nothing.
            If Me.txtJSNo.Tag <> "" Then
                frmOptoJobSheet.selectedjobuuid = Me.txtJSNo.Tag
                frmOptoJobSheet.ShowDialog()

            End If
        End Sub

        Public Sub btnOpticalJobsheet_Click(ByVal sender As Object, ByVal e As System.EventArgs)

            ' While the customer button still reads the literal "Customer" the search starts
            ' empty; otherwise the customer's name prefills it.
            If posForm.btnCustomer.Text = "Customer" Then
                frmOptoJobSheetOpen.txtContactSearch.Text = ""
            Else
                frmOptoJobSheetOpen.txtContactSearch.Text = posForm.btnCustomer.Text
            End If
            frmOptoJobSheetOpen.ShowDialog()
            If frmOptoJobSheetOpen.selectedjobuuid <> "" Then


                Dim jobSheet As New clsOptoJobSheet
                Dim jt As clsOptoJobSheet.optoJobSheet = jobSheet.loadJS(frmOptoJobSheetOpen.selectedjobuuid)
                ' The box shows "job number - company name" and keeps the job uuid in Tag for
                ' reopening the sheet.
                Me.txtJSNo.Text = jt.jobno & " - " & contact_dll.getComName(jt.customeruuid)

                Me.txtJSNo.Tag = jt.jobuuid
            End If
        End Sub
    End Class

    Partial Friend Class cz
        Public cbo_pos_member As System.Windows.Forms.ComboBox
        Public cbo_pos_member_spouse As System.Windows.Forms.ComboBox
        Public spouse As System.Windows.Forms.ComboBox
        Public memberexpiry As System.Windows.Forms.DateTimePicker
        Public txtphone As System.Windows.Forms.TextBox
        Public txtcard As System.Windows.Forms.TextBox
        Public txtPoint As System.Windows.Forms.TextBox
        Public txtPointOfSelf As System.Windows.Forms.TextBox
        Public posForm As frmPOS4
        Public Sub btn_delmember_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            txtPointOfSelf.Text = ""
            txtPointOfSelf.Tag = ""
            ' Assigning the integer 0 to Text sets the box to "0" by implicit conversion.
            txtPoint.Text = 0
            cbo_pos_member.Text = ""
            spouse.Text = ""
            cbo_pos_member_spouse.Text = ""
            ' The string is converted implicitly to a date, setting the expiry to 1900-01-01
            ' midnight while the other member fields are blanked.
            memberexpiry.Value = "1900-01-01 00:00:00"
            txtcard.Text = ""
            txtphone.Text = ""


        End Sub

        Public Sub PictureBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            als()
        End Sub
    End Class

End Class
