' Handles each key press the POS screen passes in, in three stages that run in order within one
' call. First, unless the manufacturer code box has focus, it times keystrokes to tell a fast card
' or barcode scanner from a person typing. On Enter it hands the collected text to a contact
' lookup or to manufacturer-code entry, according to the configured scan method. Next it maps
' numpad and punctuation key codes to character codes, handles F1 to F4 and Delete directly, and
' matches the key against the comma-separated action bindings. Last it checks item and set
' bindings, which add a product or a set to the open sale.
Imports System.Data.SqlClient
Imports ixlavel
Imports QRCode
Imports Zen.Barcode
Imports System.Windows.Forms
Imports System.Diagnostics

Partial Public Class clsPOS

    '###########################################################
    '########################## key down ########################
    '###########################################################

    Public Function pos_keyDown(ByVal keypressed As Integer, ByRef p_type As Panel,
                                    ByRef catButton As Button(),
                                    ByRef subCatBtn As Button(),
                                    ByRef typeBtn As Button(),
                                    ByRef ItemBtn As Button(),
                                    ByRef setBtn As Button()) As Boolean
        ' Both locals are Static, so on the same instance the timer and the collected characters
        ' carry over from one key press to the next.
        Static sw As New Stopwatch
        Static s_magcard As String = ""
        'end card scanner'
        isScanner = False
        ' Scanner timing is skipped while the manufacturer code box on getPOSfrm has focus, so
        ' keys typed there go straight to the conversion and binding stages.
        If getPOSfrm.txtMfgCode2.Focused = False Then
            If keypressed = Keys.Enter Then
                sw.Stop()
                ' The length test separates a scanner from a person. Keys typed by hand arrive
                ' more than 30 ms apart, so the buffer built below never grows past two characters
                ' for them. Example: key A with the timer reset is appended (length 1) and starts
                ' the timer. Key B 150 ms later starts the buffer over as B. Key C is appended
                ' (length 2). Key D starts it over again.
                If s_magcard.Length > 2 Then
                    ' The configured scan method decides what the scanned text means; the two
                    ' card-based methods parse it as a member card.
                    If WELSALIXAdmin3x.varScanMethod = "Customer" Or WELSALIXAdmin3x.varScanMethod = "Prepaid Credit" Then
                        'Member Card'
                        Dim MagCardObject As New clsMagneticCard3x(s_magcard)
                        Dim v_name As String
                        Dim v_mem_no As String
                        v_name = MagCardObject.name
                        v_mem_no = MagCardObject.memno
                        Dim cbmo As New Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                        ' An empty uuid means no contact has that member number. Otherwise the
                        ' contact dialog opens on a tab chosen by the scan method, after its text
                        ' boxes are cleared so the previous contact's values are not shown.
                        Dim reV As String = cbmo.selectContactbyMemNo_returnuuid(v_mem_no)
                        If reV = "" Then
                            MsgBox("No customer found")
                        Else
                            frmContactInfo.customeruuid = reV
                            frmContactInfo.clearTextBox()
                            If WELSALIXAdmin3x.varScanMethod = "Prepaid Credit" Then
                                frmContactInfo.tabContact.SelectTab("tabGeneral")
                            Else
                                frmContactInfo.tabContact.SelectTab("tabCredit")
                            End If

                            frmContactInfo.ShowDialog()

                        End If

                    ElseIf WELSALIXAdmin3x.varScanMethod = "Opened By" Then
                    ElseIf WELSALIXAdmin3x.varScanMethod = "Table No." Then
                    ElseIf WELSALIXAdmin3x.varScanMethod = "Receipt" Then
                    Else
                        ' While the attachments or tag box has focus, the Enter is left to that
                        ' box by returning False; the buffer is not emptied on this path.
                        If frmPOS25x.txtAttachments.Focused = True Or frmPOS25x.txtTag.Focused = True Then
                            Return False
                        Else
                            ' Any other scan method sends the scanned text down the same path as a
                            ' manufacturer code entered by hand.
                            pos_btnMfgEnterClick(s_magcard, False)
                        End If

                    End If
                    isScanner = True
                Else
                    If frmPOS25x.txtAttachments.Focused = True Or frmPOS25x.txtTag.Focused = True Then
                        Return False
                    End If

                End If
                ' Every Enter that reaches here empties the buffer and returns True, so the
                ' conversion and binding stages below never see that Enter key.
                s_magcard = ""
                Return True
            Else
                ' Gaps are measured from the previous key. Over 30 ms starts a new buffer with
                ' this key and leaves the timer reset and stopped, so the next key reads 0 ms and
                ' is appended. Under 30 ms appends the key and restarts the timer. Chr of the raw
                ' key code is used, so letter keys give capitals, because key codes 65 to 90 equal
                ' the ASCII capitals.
                If sw.ElapsedMilliseconds > 30 Then
                    sw.Stop()
                    s_magcard = Chr(keypressed)
                    sw.Reset()
                ElseIf sw.ElapsedMilliseconds < 30 Then
                    sw.Reset()
                    sw.Start()
                    s_magcard &= Chr(keypressed)
                Else
                    sw.Reset()
                    sw.Start()
                End If

            End If
        End If

        'Convert'
        If keypressed = Keys.ShiftKey Then
            Return False
        ElseIf keypressed = 107 Then
            keypressed = 43
        ElseIf keypressed = 189 Or keypressed = 109 Then
            keypressed = 45
        ElseIf keypressed = 106 Then
            keypressed = 42
        ElseIf keypressed = 191 Or keypressed = 111 Then
            keypressed = 47
        ElseIf keypressed = 188 Then
            keypressed = 60
        ElseIf keypressed = 190 Then
            keypressed = 62
        End If


        ' Holds the name of F5 to F12 so those keys can be matched against text entries such as
        ' "F5" in the binding lists; it stays empty for every other key.
        Dim ctrlKey As String = ""

        ' F1 to F4 and Delete are fixed shortcuts that return before any binding is checked, so
        ' bindings cannot take them over.
        If keypressed = Keys.F1 Then
            frmInfo3x.ShowDialog()
            Return False
        ElseIf keypressed = Keys.F2 Then
            frmPOS25x.btnFront_Order.PerformClick()
            Return False
        ElseIf keypressed = Keys.F3 Then
            frmPOS25x.btnFront_Exact.PerformClick()
            Return False
        ElseIf keypressed = Keys.F4 Then
            frmPOS25x.btnFront_Cash.PerformClick()
            Return False
        ElseIf keypressed = Keys.F5 Then
            ctrlKey = "F5"
        ElseIf keypressed = Keys.F6 Then
            ctrlKey = "F6"
        ElseIf keypressed = Keys.F7 Then
            ctrlKey = "F7"
        ElseIf keypressed = Keys.F8 Then
            ctrlKey = "F8"
        ElseIf keypressed = Keys.F9 Then
            ctrlKey = "F9"
        ElseIf keypressed = Keys.F10 Then
            ctrlKey = "F10"
        ElseIf keypressed = Keys.F11 Then
            ctrlKey = "F11"
        ElseIf keypressed = Keys.F12 Then
            ctrlKey = "F12"
        ElseIf keypressed = Keys.Delete Then
            frmPOS25x.btnDel3.PerformClick()
            Return False
        End If

        ' Any exception from here to the end, including one thrown inside an action, is swallowed
        ' and the call returns False.
        Try
            If WELSALIXAdmin3x.varKeyBindings <> "" Then
                ' Position matters: the n-th comma-separated entry of varKeyBindings binds the
                ' n-th name in this array. If varKeyBindings starts with "O,X,C", pressing O (code
                ' 79) runs Order and X runs Exact. A binding list with more entries than this
                ' array fails on the index, which ends the stage through the Catch and also skips
                ' the item and set bindings.
                Dim mySelectStr3() As String = {
                    "Order", "Exact", "Cash", "Home",
                    "Done", "Category/Type",
                    "Button 1", "Button 2", "Button 3", "Button 4", "Button 5",
                    "Button 6", "Button 7", "Button 8", "Button 9", "Button 10",
                         "Button 11", "Button 12", "Button 13", "Button 14",
                         "Button 15", "Button 16", "Button 17", "Button 18",
                         "Button 19", "Button 20", "Button 21", "Button 22",
                         "Button 23", "Button 24", "Button 25", "Button 26",
                         "Button 27", "Button 28", "Button 29", "Button 30",
                    "Items", "Sets", "Transaction Info", "Contacts", "Attach Tab", "Number Pad",
                         "Tendered Box", "Tendered Button",
                         "Item List", "MFG Column", "Item List Quantity",
                         "Receipt Info Tab", "Others Tab", "Search Receipt",
                         "Quick Receive", "Read MyKad",
                         "Print Last Receipt", "Open Cash Drawer",
                         "Scan MFG Code", "Scan Serial", "Scan Customer Info",
                         "Scan Opened By", "Scan Table No.", "Scan Prepaid Credit",
                         "Scan Receipt", "Scan Customer",
                         "Default Payment Button 1", "Default Payment Button 2",
                         "Print Today Z-Report",
                        "Other", "Top Menu Strip", "Item List Price", "Item List Discount", "Search Item Field",
                        "Attendance Clock"}
                Dim mySplit() As String
                mySplit = Split(WELSALIXAdmin3x.varKeyBindings, ",")
                For ii = 0 To mySplit.Length - 1
                    ' An entry matches either as a single character whose code equals the
                    ' converted key, or as an F-key name equal to ctrlKey. The loop does not stop
                    ' at a match, so two entries bound to the same key both run.
                    If mySplit(ii) <> "Not set" Then
                        If (keypressed = AscW(mySplit(ii)) And mySplit(ii).Length = 1) _
                            Or ctrlKey = mySplit(ii) Then
                            Select Case mySelectStr3(ii)
                                Case "Help"
                                    frmInfo3x.ShowDialog()
                                Case "Order"
                                    frmPOS25x.btnFront_Order.PerformClick()
                                Case "Exact"
                                    frmPOS25x.btnFront_Exact.PerformClick()
                                Case "Cash"
                                    frmPOS25x.btnFront_Cash.PerformClick()
                                Case "Other"
                                    frmPOS25x.btnFront_Other.PerformClick()
                                Case "Home"
                                    getPOSfrm.btnHome.PerformClick()
                                ' calcAll runs after the number pad dialog closes, so it sees
                                ' whatever was entered there.
                                Case "Number Pad"
                                    'Number Pad number'
                                    frmNumPad.gbonumpad.Text = ""
                                    frmNumPad.ShowDialog()
                                    calcAll()

                                Case "Tendered Box"
                                    ' Acts only while the item page of the left tabs is showing.
                                    If frmPOS25x.tabLeft.SelectedPage Is frmPOS25x.tItem Then
                                        getPOSfrm.txtFront_Tendered.Select()
                                    End If
                                Case "Tendered Button"
                                    If frmPOS25x.tabLeft.SelectedPage Is frmPOS25x.tItem Then
                                        frmPOS25x.btnFrontTendered.PerformClick()
                                    End If
                                Case "Item List"
                                    frmPOS25x.gcPOS.Focus()
                                Case "MFG Column"
                                    frmPOS25x.txtMfgCode2.Focus()
                                Case "Item List Quantity"
                                    ' Focuses the quantity column, then calls the grid's
                                    ' cell-click handler with a synthesized left click on the
                                    ' focused row, so the code that runs for a real click on that
                                    ' cell also runs for the key.
                                    frmPOS25x.gvPOS.FocusedColumn = frmPOS25x.gvPOS.Columns("qty")
                                    frmPOS25x.gvPOS_RowCellClick(frmPOS25x.gvPOS, New DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs(New DevExpress.Utils.DXMouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), frmPOS25x.gvPOS.FocusedRowHandle, frmPOS25x.gvPOS.FocusedColumn))

                                Case "Item List Price"
                                    ' Same synthesized click as for quantity, aimed at the price
                                    ' column; the discount case below does the same for the disc
                                    ' column.
                                    frmPOS25x.gvPOS.FocusedColumn = frmPOS25x.gvPOS.Columns("price")
                                    frmPOS25x.gvPOS_RowCellClick(frmPOS25x.gvPOS, New DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs(New DevExpress.Utils.DXMouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), frmPOS25x.gvPOS.FocusedRowHandle, frmPOS25x.gvPOS.FocusedColumn))

                                Case "Item List Discount"
                                    frmPOS25x.gvPOS.FocusedColumn = frmPOS25x.gvPOS.Columns("disc")
                                    frmPOS25x.gvPOS_RowCellClick(frmPOS25x.gvPOS, New DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs(New DevExpress.Utils.DXMouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), frmPOS25x.gvPOS.FocusedRowHandle, frmPOS25x.gvPOS.FocusedColumn))

                                Case "Done"
                                    'Done button (payment)
                                    frmPOS25x.btnPaymentDetail.PerformClick()
                                Case "Sets"
                                    'Sets button'
                                    frmPOS25x.btnSet.PerformClick()
                                ' Done and Transaction Info both click the payment detail button.
                                Case "Transaction Info"
                                    frmPOS25x.btnPaymentDetail.PerformClick()
                                Case "Contacts"
                                    frmPOS25x.leContacts.Focus()
                                Case "Attach Tab"
                                    frmPOS25x.tabLeft.SelectedPage = frmPOS25x.tAttach
                                Case "Receipt Info Tab"
                                    frmPOS25x.tabLeft.SelectedPage = frmPOS25x.tReceiptDate
                                Case "Others Tab"
                                    frmPOS25x.tabLeft.SelectedPage = frmPOS25x.tOther
                                Case "Search Receipt"
                                    frmPOS25x.btnenterreceipt.PerformClick()
                                Case "Search Item Field"
                                    frmPOS25x.glueItemName_suggest.Focus()
                                Case "Quick Receive"
                                    frmQuickReceive3x.ShowDialog()
                                Case "Read MyKad"
                                    ' The card reader path runs only when getMyCardReader returns
                                    ' 1; any other value shows the disabled-module message.
                                    If SN3x.getMyCardReader = 1 Then
                                        Dim readMyCardObj As New MyKadReader
                                        Dim mykad As New MyKadDetails
                                        If readMyCardObj.readFromCard(mykad, False) = True Then
                                            ' If a contact has the card's IC number, it is
                                            ' selected in the contacts lookup. If none does, the
                                            ' user is asked whether to add one.
                                            Dim contUuid As String = contact_dll.selectContactbyIC_returnuuid(mykad.ic)
                                            If contUuid <> "" Then
                                                frmPOS25x.leContacts.EditValue = contUuid
                                            Else

                                                Dim frmtopmsg As New frmTopMsgBox
                                                frmtopmsg.Label1.Visible = True
                                                frmtopmsg.Timer_autooff.Interval = 1500
                                                frmtopmsg.Timer_autooff.Enabled = False
                                                frmtopmsg.Label1.Text = "Contact not found, add as new contact?"
                                                frmtopmsg.Button1.Visible = True
                                                frmtopmsg.Button1.Text = "Cancel"
                                                frmtopmsg.Button2.Visible = True
                                                frmtopmsg.Button2.Text = "Ok"
                                                frmtopmsg.Button2.Select()
                                                frmtopmsg.ShowDialog()
                                                ' clicked = 2 is the Ok button. After the contact
                                                ' editor closes, the lookup is refilled and the IC
                                                ' searched again so the new contact can be selected.
                                                ' If nothing was saved, the lookup receives the
                                                ' empty search result.
                                                If frmtopmsg.clicked = 2 Then
                                                    frmContactEdit.ShowDialog()
                                                    'refresh contact_lookup'
                                                    pos_cls.populateContacttoCbo(frmPOS25x.populatingContact,
                                                                           frmPOS25x.leContacts, frmPOS25x.GridLookUpEdit1View)

                                                    contUuid = contact_dll.selectContactbyIC_returnuuid(mykad.ic)
                                                    frmPOS25x.leContacts.EditValue = contUuid
                                                End If
                                            End If

                                        End If
                                    Else
                                        WelsalixOnline.clsTopMostMessageBox.Show("", "MyCard reader disabled, please contact us to enable the module.",
                                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                Case "Print Last Receipt"
                                    Dim cmd As SqlClient.SqlCommand
                                    cmd = getCmd()
                                    cmd.Connection.Open()

                                    Dim sql As String = ""

                                    Dim posuuid As String
                                    ' The transaction with the latest transdate is taken as the
                                    ' last receipt.
                                    sql = "select top(1) posuuid from pos order by transdate desc;"

                                    cmd.CommandText = sql
                                    posuuid = ""

                                    Try

                                        ' A query failure leaves posuuid empty. With no rows
                                        ' ExecuteScalar returns Nothing, which VB string
                                        ' comparison treats as equal to "", so nothing prints in
                                        ' either case.
                                        posuuid = cmd.ExecuteScalar()

                                    Catch ex As Exception
                                    End Try
                                    cmd.Connection.Close()

                                    If posuuid <> "" Then
                                        ' The A4 and prepareReceipt80Layout paths have the same
                                        ' shape. Each prepares the layout text for the
                                        ' transaction. If the printer class answers "Custom
                                        ' Layout" instead, it loads the configured report file,
                                        ' filters it to this posuuid and prints it to the
                                        ' configured printer. Otherwise it prints the prepared
                                        ' text.
                                        If WELSALIXAdmin3x.varReceiptA4 = True Then
                                            Dim lasTranPrinter As clsReportPrinter3x
                                            lasTranPrinter = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterA4Setting)

                                            Dim dtoPrint As String = ""

                                            dtoPrint = lasTranPrinter.prepareReceiptA4layout(posuuid, False)

                                            If dtoPrint = "Custom Layout" Then
                                                Dim ClClsRep As New clsReportDB
                                                Dim report As DevExpress.XtraReports.UI.XtraReport
                                                report = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayoutA4, True)
                                                ' Single quotes in posuuid are doubled before the
                                                ' value is placed inside the quoted SQL filter text.
                                                ClClsRep.setReportDataSource(report, " and p.posuuid = '" & posuuid.Replace("'", "''") & "'", "", Nothing, "")
                                                Dim report_tool As DevExpress.XtraReports.UI.ReportPrintTool = _
                                                    New DevExpress.XtraReports.UI.ReportPrintTool(report)
                                                report_tool.Print(WELSALIXAdmin3x.varReceiptPrinterA4Setting.PrinterName)
                                            Else
                                                lasTranPrinter.g_dataToPrint = dtoPrint
                                                lasTranPrinter.print()
                                            End If
                                        Else

                                            ' Every receipt section is requested; only the logo
                                            ' follows the varUseLogo setting.
                                            Dim rect As New clsReportPrinter3x.receiptContent
                                            rect.Logo = WELSALIXAdmin3x.varUseLogo
                                            rect.Header = True
                                            rect.TransInfo = True
                                            rect.ItemDetails = True
                                            rect.PaymentInfo = True
                                            rect.Footer = True
                                            Dim lasTranPrinter As clsReportPrinter3x
                                            lasTranPrinter = New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)

                                            Dim dtoPrint As String = ""

                                            dtoPrint = lasTranPrinter.prepareReceipt80Layout(posuuid, rect, False, False)

                                            If dtoPrint = "Custom Layout" Then
                                                Dim ClClsRep As New clsReportDB
                                                Dim report As DevExpress.XtraReports.UI.XtraReport
                                                report = DevExpress.XtraReports.UI.XtraReport.FromFile(WELSALIXAdmin3x.varReceiptCustomLayout80, True)
                                                ClClsRep.setReportDataSource(report, " and p.posuuid = '" & posuuid.Replace("'", "''") & "'", "", Nothing, "")
                                                Dim report_tool As DevExpress.XtraReports.UI.ReportPrintTool = _
                                                    New DevExpress.XtraReports.UI.ReportPrintTool(report)
                                                report_tool.Print(WELSALIXAdmin3x.varReceiptPrinterSetting.PrinterName)
                                            Else
                                                lasTranPrinter.g_dataToPrint = dtoPrint
                                                lasTranPrinter.print()
                                            End If

                                        End If
                                    End If

                                Case "Open Cash Drawer"
                                    ' Opens the drawer through pos_cls, the same routine its
                                    ' button uses.
                                    pos_cls.pos_btnOpenDrawerClick()
                                Case "Scan MFG Code"
                                    ' Each scan shortcut switches the scan method box only when
                                    ' that method is listed in varScanMethodList, so a shortcut
                                    ' cannot pick a method that is not configured.
                                    If WELSALIXAdmin3x.varScanMethodList.Contains("MFG Code") Then
                                        frmPOS25x.cboScanMethod2.Text = "MFG Code"
                                    End If
                                Case "Scan Serial"
                                    If WELSALIXAdmin3x.varScanMethodList.Contains("Serial") Then
                                        frmPOS25x.cboScanMethod2.Text = "Serial"
                                    End If
                                Case "Scan Customer Info"
                                    If WELSALIXAdmin3x.varScanMethodList.Contains("Customer Info") Then
                                        frmPOS25x.cboScanMethod2.Text = "Customer Info"
                                    End If
                                Case "Scan Opened By"
                                    If WELSALIXAdmin3x.varScanMethodList.Contains("Opened By") Then
                                        frmPOS25x.cboScanMethod2.Text = "Opened By"
                                    End If
                                Case "Scan Table No."
                                    If WELSALIXAdmin3x.varScanMethodList.Contains("Table No.") Then
                                        frmPOS25x.cboScanMethod2.Text = "Table No."
                                    End If
                                Case "Scan Prepaid Credit"
                                    If WELSALIXAdmin3x.varScanMethodList.Contains("Prepaid Credit") Then
                                        frmPOS25x.cboScanMethod2.Text = "Prepaid Credit"
                                    End If
                                Case "Scan Receipt"
                                    If WELSALIXAdmin3x.varScanMethodList.Contains("Receipt") Then
                                        frmPOS25x.cboScanMethod2.Text = "Receipt"
                                    End If
                                Case "Scan Customer"
                                    ' Wrapping the list in commas and searching for ",Customer,"
                                    ' matches only a whole entry, so an entry such as "Customer
                                    ' Info" does not enable this on its own. The other scan cases
                                    ' use a plain substring test.
                                    Dim scanl As String = "," & WELSALIXAdmin3x.varScanMethodList & ","
                                    If scanl.Contains(",Customer,") Then
                                        frmPOS25x.cboScanMethod2.Text = "Customer"
                                    End If

                                Case "Default Payment Button 1"
                                    If WELSALIXAdmin3x.varDefaultPaymentTypeBtn Then
                                        frmPOS25x.btnFront_DefaultPayment1.PerformClick()
                                    End If
                                Case "Default Payment Button 2"
                                    If WELSALIXAdmin3x.varDefaultPaymentTypeBtn2 Then
                                        frmPOS25x.btnFront_DefaultPayment2.PerformClick()
                                    End If
                                Case "Print Today Z-Report"
                                    Dim reportprinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                                    Dim dataToPrint As String = ""

                                    ' The date-only format round trip gives today at 00:00:00 for
                                    ' dateF and today at 23:59:59 for dateT, so a press at 14:05
                                    ' covers the whole day. frmReportPrepare is shown with these
                                    ' dates before the report text is built.
                                    Dim dateF As Date = Date.Now.ToString("dd MMM yyyy 00:00:00")
                                    Dim dateT As Date = Date.Now.ToString("dd MMM yyyy 23:59:59")
                                    frmReportPrepare.dateFrom = dateF
                                    frmReportPrepare.dateTo = dateT
                                    frmReportPrepare.ShowDialog()

                                    dataToPrint = reportprinter_dll.prepareZReportString(dateF, dateT,
                                                            clsReportPrinter.rptType_selection.zRepPrint, "")
                                    reportprinter.g_dataToPrint = dataToPrint
                                    ' Nothing is printed when the prepared report text is empty.
                                    If dataToPrint <> "" Then
                                        reportprinter.print()
                                    End If
                                Case "Top Menu Strip"
                                    ' The flag is toggled, and whatever the branches set along the
                                    ' way, the last line leaves the menu strip visible exactly
                                    ' when the flag is True.
                                    If WELSALIXInterface.L_topMenuStrip Then
                                        WELSALIXInterface.L_topMenuStrip = False
                                    Else
                                        WELSALIXInterface.L_topMenuStrip = True
                                        frmPOS25x.mnu1.Visible = WELSALIXInterface.L_topMenuStrip
                                        frmPOS25x.mnu1.Visible = False
                                    End If
                                    frmPOS25x.mnu1.Visible = WELSALIXInterface.L_topMenuStrip
                                Case "Attendance Clock"
                                    ' Exit Function here returns the Boolean default, False. The
                                    ' attendance window opens only when the module check passes
                                    ' and expired is not set.
                                    If SN3x.checkModule("attendance", False) = False Then
                                        Exit Function
                                    End If
                                    If expired = True Then
                                        MsgBox("Your online account may be expired")
                                        Exit Function
                                    End If
                                    frmAttendance3x.StartPosition = FormStartPosition.CenterScreen
                                    ' Show rather than ShowDialog, so the clock window stays open
                                    ' without blocking further key handling on the POS screen.
                                    frmAttendance3x.Show()

                                Case Else
                                    If mySelectStr3(ii).Contains("Button") Then
                                        Dim str As String = mySelectStr3(ii)
                                        Dim tokens As String() = str.Split(New Char() {" "c})
                                    End If

                            End Select

                        End If

                    End If
                Next
            End If

            ' Item and set bindings are checked after the action bindings whether or not an action
            ' ran, so one key can trigger both an action and an item.
            Dim mfg As String = ""
            Dim isFound As Boolean = False

            If itemKeyBindings.Count > 0 Then
                ' Looked up first by the converted character, then by the F-key name; the value
                ' found is a manufacturer code.
                If itemKeyBindings.TryGetValue(ChrW(keypressed), mfg) Then
                    isFound = True
                ElseIf itemKeyBindings.TryGetValue(ctrlKey, mfg) Then
                    isFound = True
                End If
                If isFound Then

                    ' The weight reading for the item is taken and parsed with Val, so a
                    ' non-numeric reading gives 0. It is then cleared so the next item does not
                    ' reuse it, and passed with the open sale's table to the add-item routine.
                    frmPOS25x.GetWeightFromWeightMachine(mfg)
                    Dim weightMachineValue As Double = Val(frmPOS25x.weightMachineValue)
                    frmPOS25x.weightMachineValue = ""
                    addItemByMfgCode_tbl(frmPOS25x.POStbl, "", mfg, "", "", "", "", False, False, False, False, False, False, "", "", False, "", False, False, weightMachineValue)
                    Return False
                End If
            End If
            ' Set bindings are reached only when no item binding matched, so a key found in both
            ' dictionaries adds only the item.
            If setKeyBindings.Count > 0 Then
                Dim isFound2 As Boolean = False

                If setKeyBindings.TryGetValue(ChrW(keypressed), mfg) Then
                    isFound2 = True
                ElseIf setKeyBindings.TryGetValue(ctrlKey, mfg) Then
                    isFound2 = True
                End If
                If isFound2 Then
                    frmPOS25x.addSetBySetuuid(mfg)
                    Return False
                End If
            End If

        Catch ex As Exception
        End Try

        ' False is returned for every key that the Enter path did not consume.
        Return False
    End Function

End Class
