' Form logic for the POS screen, spread over several areas. Two nested classes hold payment and
' layout values. Grid handlers save the column layout and build a right-click menu. Menu handlers
' open accounting and utility forms, most of them first scanning Application.OpenForms so that an
' existing window is brought forward instead of a second one being created. The fingerprint part
' works through DPFP reader events in order: Init creates Capturer and registers this form,
' StartCapture begins reading, and OnComplete passes each sample to Process. Process checks the
' sample against the templates in fp_col and leaves the matched key in fp_verified_adminuuid,
' which OnComplete then reads.
Imports JalveRio.clsExportImportCashbook
Imports System.Configuration
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraScheduler
Imports DPFP
Imports Winsoft.Ocr
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    'DPFP

    Class receiptPayment
        ''' <summary>
        ''' A plain holder with no behaviour of its own. taxAmt is a String while the amounts beside
        ''' it are Double, so any arithmetic on it needs a conversion first.
        ''' </summary>
        Public tableNo As Integer
        Public bankAmt As Double
        Public bankValue As Double
        Public currencyRate As Double
        Public curentPrepaid As Double
        Public otherValue As Double
        Public taxAmt As String
        Public tourismTax As Boolean
    End Class

    ''' <summary>
    ''' A plain settings holder with one value per field. Most fields are Boolean switches, a few
    ''' are Integer sizes or split values, and two are texts. Nothing in this class acts on them;
    ''' the code that reads an instance decides what each value changes.
    ''' </summary>
    Class posLayout
        Public showDate As Boolean
        Public receiptNo As Boolean
        Public Contact As Boolean
        Public Contact_ReadOnly As Boolean
        Public Contact_Search As Boolean
        Public table As Boolean
        Public tableFontSize As Integer
        Public Pax As Boolean
        Public OpenedBy As Boolean
        Public OpenedByFontSize As Integer
        Public Currency As Boolean
        Public PosStatus As Boolean
        Public SplitPay As Boolean
        Public AdvanceSearch As Boolean
        Public pager As Boolean
        Public template As Boolean
        Public searchItem As Boolean
        Public stickyCursor As Boolean
        Public scanTextBox As Boolean
        Public scanTextBox2 As Boolean
        Public topMenu As Boolean
        Public topMenuStrip As Boolean
        Public btnLocker As Boolean
        Public btnLayout As Boolean
        Public btnAlert As Boolean
        Public btnPriceChecker As Boolean
        Public btnPaymentDetail As Boolean

        Public splitPOS As Integer 'half page
        Public splitItems As Integer
        Public splitFrontButtons As Integer

        Public frontRoundUp As Boolean
        Public frontTendered As Boolean
        Public frontChange As Boolean
        Public frontExtraDisc As Boolean
        Public frontOrder As Boolean
        Public frontOther As Boolean
        Public frontExact As Boolean
        Public frontExactTxt As String
        Public frontCash As Boolean

        Public tabReceipt As Boolean
        Public tabDate As Boolean
        Public tabOther As Boolean
        Public tabAttach As Boolean
        Public tabVehicle As Boolean
        Public tabPet As Boolean

        Public memberInfo As Boolean
        Public webcam As Boolean

        Public chkOrder As Boolean
        Public btnOrderKioskInfo As Boolean
        Public btnTransRemarkTop As Boolean
        Public txtTransRemarkTop As String

        Public setBtn As Boolean 'if dun have item item @ p few threshold ++ have this
        Public keyboard As Boolean

        Public editGrid As Boolean
        Public itemFontSize As Integer
    End Class

    ''' <summary>
    ''' Editing and the embedded navigator are switched together. The grid is therefore either
    ''' editable with navigator buttons or read-only without them, and never a mix of the two.
    ''' </summary>
    Private Sub chkEditGrid_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditGrid.CheckedChanged
        If chkEditGrid.Checked = True Then
            gvPOS.OptionsBehavior.Editable = True
            gcPOS.UseEmbeddedNavigator = True
        Else
            gvPOS.OptionsBehavior.Editable = False
            gcPOS.UseEmbeddedNavigator = False
        End If
    End Sub

    ''' <summary>
    ''' Every column move is written to the layout store under GridName.POSMain at once. No save
    ''' happens while loadingPosLayout is True, so applying a stored layout does not fire a chain of
    ''' saves partway through.
    ''' </summary>
    Private Sub gvPOS_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvPOS.ColumnPositionChanged
        If loadingPosLayout = True Then Exit Sub

        Dim set_ As New clsLayoutSetting(modGlobals.SettingLoc)
        set_.saveLayout(gvPOS, clsLayoutSetting.GridName.POSMain)
    End Sub
    ''' <summary>
    ''' Uses the same guard and save call as the column-move handler, so width changes and order
    ''' changes persist through one path into the same stored POSMain layout.
    ''' </summary>
    Private Sub gvPOS_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvPOS.ColumnWidthChanged
        If loadingPosLayout = True Then Exit Sub

        Dim set_ As New clsLayoutSetting(modGlobals.SettingLoc)
        set_.saveLayout(gvPOS, clsLayoutSetting.GridName.POSMain)
    End Sub

    ''' <summary>
    ''' The totals refresh runs every time the Receipts menu is about to drop down, not once when
    ''' the form loads.
    ''' </summary>
    Private Sub ReceiptsToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ReceiptsToolStripMenuItem.DropDownOpening
        pos_cls.updateTotalReceiptsTodayView()
    End Sub

    ''' <summary>
    ''' Asc(e.KeyChar) is compared with the Keys.Enter code, so only the Enter key runs the
    ''' enter-receipt button handler, after clearing receiptnokeypress. Any other key sets
    ''' receiptnokeypress to True.
    ''' </summary>
    Private Sub txtQueue_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) = Keys.Enter Then
            'ele control button click 
            receiptnokeypress = False
            btnenterreceipt_Click(sender, e)
        Else
            receiptnokeypress = True
        End If
    End Sub
    ''' <summary>
    ''' A fresh ContextMenuStrip is built on each right click, with four entries. Item Info and
    ''' Delete Item share rightclick_menu and are told apart by their Tag values. Edit Item and Edit
    ''' Set use inline handlers instead.
    ''' </summary>
    Private Sub gcPOS_MouseClick(sender As Object, e As MouseEventArgs) Handles gcPOS.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim menumain As New ContextMenuStrip()

            Dim menuitem1 As ToolStripItem = menumain.Items.Add("Item Info")
            menuitem1.Tag = "Item Info"
            AddHandler menuitem1.Click, AddressOf rightclick_menu

            Dim menuitem4 As ToolStripItem = menumain.Items.Add("Edit Item")
            menuitem4.Tag = "Edit Item"
            AddHandler menuitem4.Click, Sub()
                                            'call update info
                                            If gvPOS.RowCount = 0 Then Exit Sub

                                            Dim dr As DataRow = gvPOS.GetFocusedDataRow()
                                            Dim itemuuid As String = dr("itemuuid")
                                            Dim priceuuid As String = dr("priceuuid")

                                            editSelectedItem(itemuuid, priceuuid)
                                        End Sub
            ' When getPermission returns True for perm_disable_edit_item, Edit Item stays on the
            ' menu but is greyed out.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_edit_item) Then
                menuitem4.Enabled = False
            Else
                menuitem4.Enabled = True
            End If

            Dim menuitem2 As ToolStripItem = menumain.Items.Add("Delete Item")
            menuitem2.Tag = "Delete"
            AddHandler menuitem2.Click, AddressOf rightclick_menu

            Dim menuitem5 As ToolStripItem = menumain.Items.Add("Edit Set")
            menuitem5.Tag = "Edit Set"
            AddHandler menuitem5.Click, Sub()
                                            ' Edit Set hands the grid view and POStbl straight to
                                            ' pos_cls and does not read a row here, so it runs
                                            ' even when the grid has no rows.
                                            pos_cls.editSetItemOnTheFly(gvPOS, POStbl)
                                        End Sub


            ' The menu opens at the click point, with coordinates taken relative to gcPOS.
            menumain.Show(gcPOS, e.X, e.Y)

        End If
    End Sub


    ''' <summary>
    ''' Two gates run in order. An expired account stops the update at once. Next, a user without
    ''' perm_allow_edit_receipt is shown the password dialog for that permission.
    ''' </summary>
    Private Sub btnUpdateReceipt_Click(sender As Object, e As EventArgs) Handles btnUpdateReceipt.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If Not WELSALIX3x.getPermission(WELSALIX3x.perm_allow_edit_receipt) Then
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_edit_receipt
            frmPassword3x.ShowDialog()
        End If

        ' This line is read after the dialog closes. The update goes ahead if the user holds the
        ' permission or if frmPassword3x set permission_authenticated. Example: a user without the
        ' permission who passes the dialog makes the first test False, so the Exit is skipped.
        If frmPassword3x.permission_authenticated = False And Not WELSALIX3x.getPermission(WELSALIX3x.perm_allow_edit_receipt) Then
            MsgBox("You do not have permission to edit receipt.", MsgBoxStyle.OkOnly, "XW POS")
            Exit Sub
        End If


        pos_cls.pos_btnUpdateReceiptClick(POSds)

    End Sub
    ''' <summary>
    ''' Handles count up from 0 until the first invalid one. Each row is collapsed and then
    ''' expanded, which makes every master row rebuild its detail view. When the loop ends, i is one
    ''' past the last row, so i - 1 is the last row made visible.
    ''' </summary>
    Private Sub chkExpandSet_Click(sender As Object, e As EventArgs) Handles chkExpandSet.Click
        ' Shrink valid master rows to force processing
        Dim i As Integer = 0
        While gvPOS.IsValidRowHandle(i)
            gvPOS.CollapseMasterRow(i)
            gvPOS.ExpandMasterRow(i)
            i += 1
        End While
        gvPOS.MakeRowVisible(i - 1)
        gvPOS.Invalidate()

        ' The scroll is put back so that the focused row sits at the top, after MakeRowVisible
        ' moved the view down to the last row.
        gvPOS.TopRowIndex = gvPOS.FocusedRowHandle
    End Sub


    ''' <summary>
    ''' The first open frmUtilitiesEntry found in Application.OpenForms is activated and the handler
    ''' returns. A new window is created only when none is open. The other menu handlers below that
    ''' hold an isfound loop follow this same pattern for their own form type.
    ''' </summary>
    Private Sub UtilitiesBillToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles UtilitiesBillToolStripMenuItem1.Click

        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmUtilitiesEntry Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmutilitybill As New frmUtilitiesEntry
        frmutilitybill.Show()
    End Sub
    Private Sub BillListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BillListToolStripMenuItem.Click

        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmUtilitiesList Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmutilitybilllist As New frmUtilitiesList
        frmutilitybilllist.Show()
    End Sub
    ''' <summary>
    ''' Opens the shared general-table editor as a modal dialog, fixed to the utilities_type table
    ''' by its constructor argument.
    ''' </summary>
    Private Sub UtilitiesTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UtilitiesTypeToolStripMenuItem.Click

        Dim frmUQ As New frmGeneralTable(frmGeneralTable.table_available.utilities_type)
        frmUQ.ShowDialog()
    End Sub
    Private Sub AgingReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgingReportToolStripMenuItem.Click
        frmAging.ShowDialog()
    End Sub
    ''' <summary>
    ''' This menu shares the frmIncomeStatement type. If any frmIncomeStatement is already open,
    ''' that window is activated unchanged, so the caption set below applies only when a new window
    ''' is created here.
    ''' </summary>
    Private Sub ProfitAndLossToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProfitAndLossToolStripMenuItem.Click

        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmIncomeStatement Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmic As New frmIncomeStatement
        frmic.Text = "Profit & Loss Report"
        frmic.Show()
    End Sub
    ''' <summary>
    ''' Looks up the same form type as the Profit &amp; Loss and Inventories menus, so these three
    ''' menus bring forward whichever of those windows is open.
    ''' </summary>
    Private Sub IncomeStatementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IncomeStatementToolStripMenuItem.Click
        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmIncomeStatement Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmic As New frmIncomeStatement
        frmic.Show()
    End Sub
    ''' <summary>
    ''' Same lookup as the two handlers above. The Inventories Report caption is set only on a newly
    ''' created window.
    ''' </summary>
    Private Sub InventoriesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventoriesToolStripMenuItem.Click
        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmIncomeStatement Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmic As New frmIncomeStatement
        frmic.Text = "Inventories Report"
        frmic.Show()
    End Sub
    Private Sub BalanceSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BalanceSheetToolStripMenuItem.Click
        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmBalanceSheet Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmic As New frmBalanceSheet
        frmic.Show()
    End Sub
    Private Sub StatementOfCashFlowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatementOfCashFlowToolStripMenuItem.Click
        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmCashFlow Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmic As New frmCashFlow
        frmic.Show()
    End Sub
    Private Sub StockMaintenanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StockMaintenanceToolStripMenuItem.Click
        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmStockValue Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmic As New frmStockValue
        frmic.Show()
    End Sub

    ''' <summary>
    ''' Shows the Visual Basic default instance of the form. Repeated clicks therefore bring back
    ''' the same window instead of adding new ones.
    ''' </summary>
    Private Sub BankReconListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BankReconListToolStripMenuItem.Click
        frmBankReconList.Show()
    End Sub
    Private Sub NewBankReconToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewBankReconToolStripMenuItem.Click
        frmBankRecon.Show()
    End Sub
    ''' <summary>
    ''' The expired gate comes before a modal dialog of the default instance, so nothing opens for
    ''' an expired account.
    ''' </summary>
    Private Sub NewReceiptVoucherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewReceiptVoucherToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmReceiptVoucherwoInvoice.ShowDialog()
    End Sub
    Private Sub NewPaymentVoucherWoInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPaymentVoucherWoInvoiceToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmPaymentVoucherwoInvoice.ShowDialog()
    End Sub
    Private Sub AttendanceTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AttendanceTypeToolStripMenuItem.Click

        ' Stops without opening anything when checkModule returns False for the attendance module.
        If Not SN3x.checkModule("attendance", False) Then Exit Sub

        frmAttendanceType.StartPosition = FormStartPosition.CenterScreen
        frmAttendanceType.Show()
    End Sub
    Private Sub DeliveryOrderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeliveryOrderToolStripMenuItem.Click

        frmDOlist.Show()
    End Sub
    Private Sub POAttachmentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles POAttachmentsToolStripMenuItem.Click
        frmPOPay.Show()
    End Sub

    Private Sub ToolStripMenuItem21_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem21.Click
        frmAccNewAPInvoice.Show()
    End Sub
    Private Sub ARReturnListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ARReturnListToolStripMenuItem.Click
        frmARReturnList.Show()
    End Sub
    Private Sub NewARReturnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewARReturnToolStripMenuItem.Click
        frmARReturnNew.Show()
    End Sub
    Private Sub ContactEdit4xToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContactEdit4xToolStripMenuItem.Click
        frmContactEdit4x.ShowDialog()
    End Sub

    Private Sub APDebitNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APDebitNoteListToolStripMenuItem.Click
        frmAccAPDNList.Show()
    End Sub
    Private Sub APDebitNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APDebitNoteToolStripMenuItem.Click
        frmAccAPNewDN.Show()
    End Sub
    Private Sub APCreditNoteListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APCreditNoteListToolStripMenuItem.Click
        frmAccAPCNList.Show()
    End Sub
    Private Sub APCreditNoteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles APCreditNoteToolStripMenuItem.Click
        frmAccAPNewCN.Show()
    End Sub

    Private Sub cashBookSettingToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles cashBookSettingToolStripMenuItem3.Click
        ' Disposing the default instance first means the next reference to frmSetting3x creates a
        ' new one. The settings window therefore opens fresh before the Cash Sales node is
        ' focused.
        frmSetting3x.Dispose()
        Try


            frmSetting3x.Show()

            Dim selected As DevExpress.XtraTreeList.Nodes.TreeListNode
            ' FindNodeByFieldValue returns Nothing when no node's Setting field equals Cash Sales.
            ' In that case the window stays on its starting node and cashsales is not called. Any
            ' exception from showing or navigating is caught and ignored.
            selected = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Cash Sales")
            If Not selected Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = selected
                frmSetting3x.cashsales()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CashSalesListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CashSalesListToolStripMenuItem1.Click

        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmCashBookList Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmCBL As New frmCashBookList
        frmCBL.Show()
    End Sub

    Private Sub NewCashSalesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewCashSalesToolStripMenuItem.Click

        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmCashBook Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmcb As New frmCashBook
        frmcb.Show()
    End Sub
    ''' <summary>
    ''' This menu path opens the form modeless and reuses an open instance. The path higher up
    ''' instead shows the default instance as a modal dialog.
    ''' </summary>
    Private Sub NewPaymentVoucherWoInvoiceToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NewPaymentVoucherWoInvoiceToolStripMenuItem1.Click
        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmPaymentVoucherwoInvoice Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmcb As New frmPaymentVoucherwoInvoice
        frmcb.Show()
    End Sub
    Private Sub NewOfficialReceiptWoInvoiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewOfficialReceiptWoInvoiceToolStripMenuItem.Click
        Dim isfound As Boolean = False
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmReceiptVoucherwoInvoice Then
                frm.Activate()
                isfound = True
                Exit For
            End If
        Next

        If isfound = True Then Exit Sub

        Dim frmcb As New frmReceiptVoucherwoInvoice
        frmcb.Show()
    End Sub
    Private Sub btnFirstSync_Click(sender As Object, e As EventArgs) Handles btnFirstSync.Click
        frmSyncHistory.ShowDialog()
    End Sub

    Private Sub txtAttachments_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAttachments.KeyDown
        ' Enter runs the attach action against dgwAttach. Other keys fall through to the text box
        ' as normal input.
        If e.KeyCode = Keys.Enter Then
            pos_cls.pos_btnAttachClick(dgwAttach)
        End If
    End Sub

    Private Sub txtTag_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTag.KeyDown
        ' Enter starts the search by tag through pos_cls. No other key has any effect here.
        If e.KeyCode = Keys.Enter Then
            pos_cls.pos_btnSearchReceiptByTagClick()
        End If
    End Sub


    ''' <summary>
    ''' Raised by the capture library once a full sample has been read. The report and prompt
    ''' helpers go through Invoke, so they can be called from here whatever thread raises the event.
    ''' </summary>
    Public Sub OnComplete(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        MakeReport("The fingerprint sample was captured.")
        SetPrompt("Scan the same fingerprint again.")
        Process(Sample)
        ' After Process, a non-empty key means a template matched. That key becomes customeruuid
        ' on the membership form.
        If fp_verified_adminuuid <> "" Then

            Dim openForms As Windows.Forms.FormCollection = Application.OpenForms
            ' An open membership form is reloaded in place through membershipInfo. When none is
            ' open, the default instance is shown.
            If openForms.OfType(Of frmMemberShipInfo).Any Then
                frmMemberShipInfo.customeruuid = fp_verified_adminuuid
                frmMemberShipInfo.membershipInfo()
            Else
                frmMemberShipInfo.customeruuid = fp_verified_adminuuid
                frmMemberShipInfo.Show()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Control.Invoke runs _fploginSuccess on the thread that owns this form's handle and waits
    ''' until it finishes.
    ''' </summary>
    Protected Sub fploginSuccess(ByVal fp_verified_adminuuid_str As String)
        Invoke(New FunctionCall(AddressOf _fploginSuccess), fp_verified_adminuuid_str)
    End Sub

    Private Sub _fploginSuccess(ByVal fp_verified_adminuuid_str As String)
    End Sub

    Public Sub OnFingerGone(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerGone
        MakeReport("The finger was removed from the fingerprint reader.")
    End Sub

    Public Sub OnFingerTouch(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerTouch
        MakeReport("The fingerprint reader was touched.")
    End Sub

    Public Sub OnReaderConnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderConnect
        MakeReport("The fingerprint reader was connected.")
    End Sub

    Public Sub OnReaderDisconnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderDisconnect
        MakeReport("The fingerprint reader was disconnected.")
    End Sub

    ''' <summary>
    ''' Any feedback other than Good, including None, is reported as poor quality.
    ''' </summary>
    Public Sub OnSampleQuality(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal CaptureFeedback As DPFP.Capture.CaptureFeedback) Implements DPFP.Capture.EventHandler.OnSampleQuality

        If CaptureFeedback = DPFP.Capture.CaptureFeedback.Good Then
            MakeReport("The quality of the fingerprint sample is good.")
        Else
            MakeReport("The quality of the fingerprint sample is poor.")
        End If
    End Sub

    ''' <summary>
    ''' Unlike SetPrompt and DrawPicture, an exception from Invoke is caught and ignored here. A
    ''' report made before the window handle exists, or after the form has gone, does not stop the
    ''' caller.
    ''' </summary>
    Protected Sub MakeReport(ByVal status As Object)
        Try

            Invoke(New FunctionCall(AddressOf _MakeReport), status)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub _MakeReport(ByVal status As Object)
    End Sub

    Protected Sub SetPrompt(ByVal text As Object)
        Invoke(New FunctionCall(AddressOf _SetPrompt), text)
    End Sub

    Private Sub _SetPrompt(ByVal text As Object)
    End Sub

    ''' <summary>
    ''' Draws the sample, extracts features for verification, and then compares them with each
    ''' stored template in fp_col in turn, stopping at the first match. A failed comparison clears
    ''' fp_verified_adminuuid and a match stores that template's key. With at least one template,
    ''' the key is therefore empty after the loop exactly when none matched. If feature extraction
    ''' fails, nothing is compared and no message appears.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)
        DrawPicture(ConvertSampleToBitmap(Sample))
        Dim features As FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Verification)

        'Compare feature set with all stored templates
        If (Not features Is Nothing) Then
            For Each kvp As KeyValuePair(Of String, Template) In fp_col

                Dim result As DPFP.Verification.Verification.Result = New DPFP.Verification.Verification.Result()
                Verificator.Verify(features, kvp.Value, result)
                ' Receives the false-accept rate reached by each template that was tried,
                ' including those that did not match.
                UpdateStatus(result.FARAchieved)
                If (result.Verified) Then
                    MakeReport("The fingerprint was VERIFIED.")
                    Dim msgForm As New frmTopMsgBox
                    msgForm.showMsg("The fingerprint was VERIFIED.", True, "Ok", False, "", False, "", False, 1300, True, True)

                    fp_verified_adminuuid = kvp.Key
                    Exit For
                Else
                    fp_verified_adminuuid = ""
                End If
            Next

            ' The not-verified box is shown once after the loop, not once for each template that
            ' failed.
            If fp_verified_adminuuid = "" Then
                'No match template found 
                MakeReport("The fingerprint was NOT VERIFIED.")
                Dim msgForm As New frmTopMsgBox
                msgForm.showMsg("The fingerprint was NOT VERIFIED.", True, "Ok", False, "", False, "", False, 1300, True, True)
            End If
        End If

    End Sub

    Protected Sub UpdateStatus(ByVal FAR As Integer)

    End Sub

    Protected Sub DrawPicture(ByVal bmp As Object)
        Invoke(New FunctionCall(AddressOf _DrawPicture), bmp)
    End Sub

    Private Sub _DrawPicture(ByVal bmp As Object)
    End Sub

    ''' <summary>
    ''' feedback starts as None and is filled in by CreateFeatureSet. Only Good feedback returns the
    ''' feature set. Any other value returns Nothing, which makes Process skip comparison
    ''' altogether.
    ''' </summary>
    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        Dim extractor As New DPFP.Processing.FeatureExtraction()
        Dim feedback As DPFP.Capture.CaptureFeedback = DPFP.Capture.CaptureFeedback.None
        Dim features As New FeatureSet()
        extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        If (feedback = DPFP.Capture.CaptureFeedback.Good) Then
            Return features
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Does nothing until Init has created Capturer. A failure to start is reported through the
    ''' prompt instead of being raised to the caller.
    ''' </summary>
    Public Sub StartCapture()
        If (Not Capturer Is Nothing) Then
            Try
                Capturer.StartCapture()
                SetPrompt("Using the fingerprint reader, scan your fingerprint.")
            Catch ex As Exception
                SetPrompt("Can't initiate capture!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Like StartCapture, this is a no-op before Init. A failure to stop is reported through the
    ''' prompt instead of being raised.
    ''' </summary>
    Protected Sub StopCapture()
        If (Not Capturer Is Nothing) Then
            Try
                Capturer.StopCapture()
            Catch ex As Exception
                SetPrompt("Can't terminate capture!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The early exit makes a second call harmless, so the form is registered as the event handler
    ''' only once. Setting EventHandler to Me sends the reader events to the On methods above. If
    ''' construction throws, an error box is shown and Capturer stays Nothing, which leaves
    ''' StartCapture and StopCapture inactive.
    ''' </summary>
    Protected Overridable Sub Init()
        If (Not Capturer Is Nothing) Then
            Exit Sub
        End If

        Try
            Capturer = New DPFP.Capture.Capture()

            If (Not Capturer Is Nothing) Then
                Capturer.EventHandler = Me
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch ex As Exception
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
