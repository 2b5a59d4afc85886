' Loads lookup caches for the point-of-sale screen, prepares that screen at startup, and answers a
' few settings queries against the local SQL database. load_cache fills dictionary fields from
' inventory3x_cls, hands several of them to invItem_dll, and then makes sure at least one "other"
' payment type row exists. pos_frmPOSLoad clears fgStartUpComplate, rebuilds in-memory voucher
' tables and combos, opens customer and queue displays unless it is only relaying out after a
' resize, and parses key bindings. It then checks payment types and the daily opening cash-in
' before setting the flag again. refreshPOSAlert and checkPosCompulCashInOpeningEveryday are also
' called from that startup path.
Imports System.Deployment.Internal.CodeSigning
Imports System.Uri
Imports JalveRio.globalAdminVar
Imports DevExpress.XtraEditors
Imports DevExpress.XtraVerticalGrid.Events
Imports ixlavel
Imports ixlavel.WelsalixOnline

Partial Public Class clsPOS


    Public startUpTime As Date

    ''' <summary>
    ''' Built in pos_frmPOSLoad from company, branch, API key, currency, both database locations and
    ''' the SMS credentials, so it reflects settings as they were at the last form load.
    ''' </summary>
    Private ismscls As Isms
    Private dbsync As System.Threading.Thread

    ''' <summary>
    ''' These dictionaries are filled by load_cache. Several are also handed to invItem_dll there,
    ''' so refreshing one should go through load_cache to keep both holders in step.
    ''' </summary>
    Public dic_itemuuid_priceuuid_payment_type As Dictionary(Of String, Integer)
    Public dic_itemuuid_group_option As Dictionary(Of String, Integer)
    Public dic_itemuuid_imgloc As Dictionary(Of String, String)
    Public dic_payment_type_other_pettycash As Dictionary(Of String, Integer)
    Public dic_unituuid_unitname As Dictionary(Of String, String)
    Private dic_mfgcode_a_barcode_set As Dictionary(Of String, String)

    Public dic_auto_pettycash_out As Dictionary(Of String, Integer)
    Public dic_taxcodeuuid_taxcode As Dictionary(Of String, String)

    Public dic_recur_payment_type As Dictionary(Of Integer, String)
    Public dic_recur_action As Dictionary(Of String, String)
    Public dic_tableno_tablename As Dictionary(Of String, String)
    Public dic_cateuuid_purchase_limit As Dictionary(Of String, Double)
    Public dic_cateuuid_uuid_all As Dictionary(Of String, String)
    Public dic_item_group_uuid_group_name_price As Dictionary(Of String, String)
    Public dic_customeruuid_disable_collect_redeem As Dictionary(Of String, Integer)
    Public dic_propertiesname_propertiesid As Dictionary(Of String, Integer)
    Public dic_itemuuid_locker_days As Dictionary(Of String, Integer)
    Public dic_itemuuid_auto_get_weight As Dictionary(Of String, String)
    Public dic_itemuuid_life_time_qty As Dictionary(Of String, Double)
    Public dic_itemuuid_block_prepaid As Dictionary(Of String, Double)

    Public dsTcpapi As DataSet

    ''' <summary>
    ''' Sequential layout keeps the field order that the Win32 GetLastInputInfo call expects. cbSize
    ''' must be set to the structure's size before the call, and dwTime then holds the tick count of
    ''' the last input event.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure LASTINPUTINFO
        Public cbSize As UInt32
        Public dwTime As UInt32
    End Structure

    <System.Runtime.InteropServices.DllImport("User32.dll")>
    Private Shared Function GetLastInputInfo(ByRef lii As LASTINPUTINFO) As Boolean
    End Function
    ''' <summary>
    ''' Rebuilds every cache in a fixed order. Each dictionary is read first and only then passed to
    ''' invItem_dll, so the setters always receive the freshly loaded object.
    ''' </summary>
    Public Sub load_cache()
        inventory3x_cls.cache_itemuuid()
        dic_itemuuid_imgloc = inventory3x_cls.cache_itemuuid_imgloc()
        inventory3x_cls.cache_itemuuid_promo_count()
        dic_itemuuid_priceuuid_payment_type = inventory3x_cls.cache_itemuuid_priceuuid_payment_type()
        invItem_dll.set_dic_itemuuid_priceuuid_payment_type(dic_itemuuid_priceuuid_payment_type)
        dic_itemuuid_group_option = inventory3x_cls.cache_itemuuid_group_option()
        invItem_dll.set_dic_itemuuid_group_option(dic_itemuuid_group_option)
        inventory3x_cls.cache_catuuid()
        ' sysDS table "dic_catuuid_btn" is read right after cache_catuuid, so that call must stay
        ' ahead of this line.
        invItem_dll.dic_catuuid_btn = sysDS.Tables("dic_catuuid_btn")
        dic_payment_type_other_pettycash = inventory3x_cls.cache_payment_type_other_pettycash()
        dic_unituuid_unitname = inventory3x_cls.cache_unituuid_unitname()
        invItem_dll.dic_unituuid_unitname = dic_unituuid_unitname
        dic_mfgcode_a_barcode_set = inventory3x_cls.cache_mfgcode_a_barcode_set()
        dic_auto_pettycash_out = inventory3x_cls.cache_auto_pettycash_out()

        ' Prepaid and redemption item lists come from configuration parameters rather than from
        ' inventory3x_cls.
        dic_prepaid_item = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        dic_redemption_item = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        dic_taxcodeuuid_taxcode = inventory3x_cls.cache_taxcodeuuid_taxcode()
        invItem_dll.dic_taxcodeuuid_taxcode = dic_taxcodeuuid_taxcode
        dic_recur_payment_type = inventory3x_cls.cache_payment_type_id_payment_type()
        dic_recur_action = inventory3x_cls.cache_recuract_uuid_act_desc()
        dic_tableno_tablename = inventory3x_cls.cache_table_tablename()
        dic_cateuuid_purchase_limit = inventory3x_cls.cache_categoryuuid_purchase_limit()
        dic_cateuuid_uuid_all = category_dll.cache_category_parent()

        dic_pos_discount_count = inventory3x_cls.cache_pos_discount_count()

        ' Overall tax and service charge switches, types and text are read from WELSALIX3x
        ' alongside the item caches.
        dic_overall_tax_enabled = WELSALIX3x.getOverallTax_enabled()
        dic_overall_Tax_type = WELSALIX3x.getOverallTax_type()
        dic_overall_srvc_enabled = WELSALIX3x.getOverallsrvc_enabled()
        dic_overall_srvc_txt = WELSALIX3x.getOverallsrvc_txt()

        dic_item_group_uuid_group_name_price = inventory3x_cls.cache_item_group_uuid_group_name_price()
        dic_customeruuid_disable_collect_redeem = inventory3x_cls.cache_customeruuid_disable_collect_redeem()

        dic_itemuuid_auto_get_weight = inventory3x_cls.cache_itemuuid_auto_get_weight()
        dic_itemuuid_life_time_qty = inventory3x_cls.cache_itemuuid_life_time_qty()
        dic_itemuuid_block_prepaid = inventory3x_cls.cache_itemuuid_block_prepaid()

        dic_propertiesname_propertiesid = inventory3x_cls.cache_propertiesname_propertiesid()
        dic_itemuuid_locker_days = inventory3x_cls.cache_itemuuid_locker_days()

        ' Runs after dic_payment_type_other_pettycash has been read, so a row seeded here shows up
        ' in that dictionary only on the next load_cache.
        fillPaymentTypeOtherDefault()
    End Sub

    ''' <summary>
    ''' Seeds one default "other" payment type when pos_payment_type_other has no rows at all. The
    ''' count is not filtered by company, so any existing row from any company prevents the insert.
    ''' </summary>
    Private Sub fillPaymentTypeOtherDefault()
        ' Val returns 0 for an empty or non-numeric company id, so nothing is checked or written
        ' until a real company id is set.
        If Val(WELSALIX3x.companyid) > 0 Then
            Dim l_sql As String
            Dim l_cmd As SqlClient.SqlCommand = getCmd()

            l_cmd.Connection.Open()

            l_sql = "select count(payment_type_other_uuid) from pos_payment_type_other;"
            Dim count As Integer = 0
            l_cmd.CommandText = l_sql
            Try
                ' If the count query throws, count stays 0 and the insert below is still
                ' attempted. The Object result is converted to Integer implicitly.
                count = l_cmd.ExecuteScalar
            Catch ex As Exception
            End Try

            If count = 0 Then 'db empty
                ' The new row gets a fresh GUID inside the SQL text, the company id as a
                ' parameter, the petty cash and percent flags at '0', and the shortcut and offline
                ' flags at '1'.
                l_sql = "insert into pos_payment_type_other(payment_type_other_uuid, companyid, payment_type_other, payment_type_other_pettycash, payment_type_other_percent, payment_type_other_shortcut, offline) values('" & Guid.NewGuid.ToString & "', @companyid, 'Toucn N Go', '0', '0', '1', '1');"
                l_cmd.CommandText = l_sql
                l_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                l_cmd.ExecuteNonQuery()
            End If

            l_cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows the unread-alert count as an image index. With 7 unread alerts Images(7) is shown, and
    ''' with 150 unread Images(100) is shown. imgList therefore needs at least 101 images. When
    ''' viewing alerts is disabled by permission, image 0 is shown and no count is queried.
    ''' </summary>
    Public Sub refreshPOSAlert()
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_view_alert) = True Then
            getPOSfrm.btnAlert.Image = getPOSfrm.imgList.Images(0)
        Else

            Dim unread As Integer = alert_dll.getUnreadAlertCount_All
            If unread > 99 Then
                getPOSfrm.btnAlert.Image = getPOSfrm.imgList.Images(100)
                Return
            Else
                getPOSfrm.btnAlert.Image = getPOSfrm.imgList.Images(unread)
                Return
            End If
        End If


    End Sub

    ''' <summary>
    ''' Sets up the POS form and its devices. With frmResize True, the serial, LED and queue display
    ''' setup is skipped so ports that are already open are not touched. fgStartUpComplate stays
    ''' False until the very end, including while dialogs shown here are open.
    ''' </summary>
    Public Sub pos_frmPOSLoad(Optional frmResize As Boolean = False)
        fgStartUpComplate = False

        ' Columns are cleared before they are re-added, because adding a column name that already
        ' exists to a DataTable throws on a repeat call.
        cvoucheroffline.Columns.Clear()
        cvoucheroffline.Columns.Add("voucher")
        cvoucheroffline.Columns.Add("cvoucheruuid")
        cvoucheroffline.Columns.Add("value")
        cvoucheroffline.Columns.Add("type")

        thirdPartyVoucher.Columns.Clear()
        thirdPartyVoucher.Columns.Add("voucher")
        thirdPartyVoucher.Columns.Add("voucheruuid")
        thirdPartyVoucher.Columns.Add("value")
        thirdPartyVoucher.Columns.Add("type")
        thirdPartyVoucher.Columns.Add("remark")

        ccBankCharges.Columns.Clear()
        ccBankCharges.Columns.Add("ccpay")
        ccBankCharges.Columns.Add("ccbankchargespercent")
        ccBankCharges.Columns.Add("ccbankchargesvalue")

        checkCurrency()

        Dim varX As Boolean

        ' The scan method list is comma separated. Each entry is appended to both scan combos
        ' before the saved choices are selected by text.
        Dim varScanMethodSplit As String() = WELSALIXAdmin3x.varScanMethodList.Split(New Char() {","c})
        For Each varScanMethod In varScanMethodSplit
            getPOSfrm().cboScanMethod2.Items.Add(varScanMethod)
            getPOSfrm().cboScanMethod3.Items.Add(varScanMethod)
        Next

        getPOSfrm().cboScanMethod2.Text = WELSALIXAdmin3x.varScanMethod
        getPOSfrm().cboScanMethod3.Text = WELSALIXAdmin3x.varScanMethod2
        getPOSfrm().dtpNewReceiptDate.Enabled = False
        getPOSfrm().dtpNewReceiptDate.CustomFormat = "dd MMM yyyy hh:mm:ss tt "
        getPOSfrm().dtpNewReceiptDate.Value = DateTime.Now
        getPOSfrm().tmrPickUpTime.Enabled = True

        frmPOS25x.layoutPOS(False)

        '2016-10-17
        Dim layoutsetting As New clsLayoutSetting(SettingLoc)
        ' Restores the saved layout of the main sale grid from SettingLoc.
        layoutsetting.loadSetting(frmPOS25x.gvPOS, clsLayoutSetting.GridName.POSMain)

        ' With this permission every grid column has AllowShowHide turned off, so the user cannot
        ' hide or show columns.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each column As DevExpress.XtraGrid.Columns.GridColumn In frmPOS25x.gvPOS.Columns
                column.OptionsColumn.AllowShowHide = False
            Next
        End If

        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)

        ' The panel is emptied first so that populateCategoryButton does not stack a second set of
        ' buttons on a reload.
        frmPOS25x.genPanel.Controls.Clear()
        frmPOS25x.populateCategoryButton(getPOSfrm.populatingCategory, frmPOS25x.genPanel)
        ' An empty filter string populates the item suggestion combo without narrowing it.
        populateItemCombo("", frmPOS25x.glueItemName_suggest, frmPOS25x.gvItemName_suggest)
        populateTableNameCbo(getPOSfrm.txtTableName)

        frmPOS25x.posReceipt.extraDisc = 0
        If WELSALIXAdmin3x.varDualScreen = True Then
            frm2ndDisplay3x.refresh2nddisplay()
        End If

        frmTransInfo3x.txtTendered.Enabled = False '2015-02-20
        getPOSfrm.txtFront_Tendered.Enabled = False '2015-08-28

        If frmResize = False Then
            ' A stand display on a serial port is used when the LED flag is off. The LED branch
            ' below needs the same enable flag with the LED flag on.
            If WELSALIXAdmin3x.varEnableStandDisplay = True And WELSALIXAdmin3x.varLEDDisplay = False Then
                If WELSALIXAdmin3x.varCommPort <> "" And WELSALIXAdmin3x.varBaudRate <> "" Then
                    ' Only configures and opens the port when it is closed, because opening a
                    ' SerialPort that is already open throws.
                    If getPOSfrm.serialPortDisplay.IsOpen = False Then
                        With getPOSfrm.serialPortDisplay
                            .ParityReplace = 59
                            ' Uses 8 data bits, no parity, one stop bit and no handshake. The port
                            ' name and baud rate come from settings.
                            .PortName = WELSALIXAdmin3x.varCommPort
                            .BaudRate = WELSALIXAdmin3x.varBaudRate
                            .Parity = IO.Ports.Parity.None
                            .DataBits = 8
                            .StopBits = IO.Ports.StopBits.One
                            .Handshake = IO.Ports.Handshake.None
                            .RtsEnable = False
                            .ReceivedBytesThreshold = 1
                            .ReadTimeout = 10000
                        End With

                        ' An open failure is only shown in a top-most message box. Startup carries
                        ' on without the display.
                        Try
                            getPOSfrm.serialPortDisplay.Open()
                            ' The seven-segment display is cleared only after a successful open.
                            If WELSALIXAdmin3x.var7SegLEDDisplay = True Then
                                clearStandDisplay(getPOSfrm.serialPortDisplay)
                            End If
                        Catch ex As Exception
                            Dim tmp As New frmTopMsgBox
                            tmp.showMsg("Error Open: " & ex.Message, 1300)
                        End Try
                    End If
                End If
            ElseIf WELSALIXAdmin3x.varEnableStandDisplay = True And WELSALIXAdmin3x.varLEDDisplay = True Then
                If WELSALIXAdmin3x.varCommPort <> "" Then
                    ' The LED path also needs the "led_display" module enabled in SN3x.
                    If SN3x.checkModule("led_display") = True Then

                        ' Sends a fixed init frame and continues only when Me.ledComm is True
                        ' afterwards. It then pauses, sends the four-line text template, pauses
                        ' again and starts the LED queue timer. Each of the two Sleep calls blocks
                        ' the calling thread for one second.
                        led_cls.sendRawHex(WELSALIXAdmin3x.varCommPort, "7E 01 FE FE 00 04 44 41 4C 4C FF FF 7E 00", Me.ledComm)
                        If Me.ledComm = True Then
                            System.Threading.Thread.Sleep(1000)
                            led_cls.sendText(WELSALIXAdmin3x.varCommPort, "[CH1][Cv0][CRLF][Cv1][CRLF][Cv2][CRLF][Cv3]", Me.ledComm)
                            System.Threading.Thread.Sleep(1000)

                            frmPOS25x.tmLEDQueue.Start()
                        End If
                    End If
                End If
            End If

            ' The queue LED uses its own port and its own success flag. It starts the same
            ' tmLEDQueue timer as the stand display LED.
            If WELSALIXAdmin3x.varQueueDisplayLayout = "LED Display" And WELSALIXAdmin3x.varQueueLedPort <> "" Then
                If SN3x.checkModule("led_display") = True Then
                    led_cls.sendRawHex(WELSALIXAdmin3x.varQueueLedPort, "7E 01 FE FE 00 04 44 41 4C 4C FF FF 7E 00", Me.ledCommQueue)
                    If Me.ledCommQueue = True Then
                        System.Threading.Thread.Sleep(1000)
                        led_cls.sendText(WELSALIXAdmin3x.varQueueLedPort, "[CH1][Cv0][CRLF][Cv1][CRLF][Cv2][CRLF][Cv3]", Me.ledCommQueue)
                        System.Threading.Thread.Sleep(1000)

                        frmPOS25x.tmLEDQueue.Start()
                    End If
                End If
            End If
        End If

        ' The second stand display uses the same line settings as the first but has no
        ' seven-segment clear step.
        If frmResize = False Then
            If WELSALIXAdmin3x.varEnableStandDisplay2 = True Then
                If WELSALIXAdmin3x.varCommPort2 <> "" And WELSALIXAdmin3x.varBaudRate2 <> "" Then
                    If getPOSfrm.SerialPortDisplay2.IsOpen = False Then
                        With getPOSfrm.SerialPortDisplay2
                            .ParityReplace = 59
                            .PortName = WELSALIXAdmin3x.varCommPort2
                            .BaudRate = WELSALIXAdmin3x.varBaudRate2
                            .Parity = IO.Ports.Parity.None
                            .DataBits = 8
                            .StopBits = IO.Ports.StopBits.One
                            .Handshake = IO.Ports.Handshake.None
                            .RtsEnable = False
                            .ReceivedBytesThreshold = 1
                            .ReadTimeout = 10000
                        End With

                        Try
                            getPOSfrm.SerialPortDisplay2.Open()
                        Catch ex As Exception
                            Dim tmp As New frmTopMsgBox
                            tmp.showMsg("Error Open: " & ex.Message, 1300)
                        End Try
                    End If
                End If
            End If
        End If

        ' A new cash drawer object is created on every load, including loads triggered by a
        ' resize.
        cashDrawer3x_cls = New clsCashDrawer3x
        checkPettyCashLimit()

        ' Only the exact value "window" leaves the form non-topmost. Any other kiosk mode value
        ' keeps it on top.
        If WELSALIXAdmin3x.varKioskMode = "window" Then
            getPOSfrm.TopMost = False
        Else
            getPOSfrm.TopMost = True
        End If

        refreshPOSAlert()
        ' Unread sync-error alerts always open the alert dialog. Other unread alerts open it only
        ' when auto-pop at login is on. Because And does not short-circuit, the unread count is
        ' queried even when that setting is off.
        If (WELSALIXAdmin3x.varAutoAlertPopLogin = True And alert_dll.getUnreadAlertCount_All > 0) Or alert_dll.getUnreadSyncErrorAlertCount_All > 0 Then
            frmAlert3x.ShowDialog()
        End If

        ' Check-in from the POS is switched off only for the exact string "Disabled".
        If WELSALIXAdmin3x.varCheckInFromPOS = "Disabled" Then
            getPOSfrm.btnAttn.Enabled = False
        End If

        frmPOS25x.btnSearchTable.Text = WELSALIXAdmin3x.varThemePreferredName
        layoutAttach(getPOSfrm.txtTag, getPOSfrm.dgwAttach)

        ' Bindings are stored as "value|key" pairs separated by commas. For example,
        ' "ITEM01|F5,ITEM02|F6" maps F5 to ITEM01. Every non-empty entry must contain a pipe,
        ' otherwise indexing element 1 throws. The first value for a key wins, and entries with an
        ' empty key are skipped.
        Dim itemkey As String = WELSALIXAdmin3x.varItemKeyBindings
        Dim itemKeysplits As String() = itemkey.Split(New Char() {","c})
        If itemKeysplits.Length > 0 Then
            For Each strKey As String In itemKeysplits
                If strKey <> "" Then
                    Dim strKeySplits As String() = strKey.Split(New Char() {"|"c})
                    Dim strValue As String = ""
                    If itemKeyBindings.TryGetValue(strKeySplits(1), strValue) = False Then
                        If strKeySplits(1) <> "" Then
                            itemKeyBindings.Add(strKeySplits(1), strKeySplits(0)) '2017-08-23
                        End If
                    End If
                End If
            Next
        End If

        ' Set key bindings follow the same "value|key" format and first-wins rule as the item
        ' bindings.
        Dim setkey As String = WELSALIXAdmin3x.varSetKeyBindings
        Dim setKeysplits As String() = setkey.Split(New Char() {","c})
        If setKeysplits.Length > 0 Then
            For Each strKey As String In setKeysplits
                If strKey <> "" Then
                    Dim strKeySplits As String() = strKey.Split(New Char() {"|"c})
                    Dim strValue As String = ""
                    If setKeyBindings.TryGetValue(strKeySplits(1), strValue) = False Then
                        If strKeySplits(1) <> "" Then
                            setKeyBindings.Add(strKeySplits(1), strKeySplits(0)) '2017-08-23
                        End If
                    End If
                End If
            Next
        End If

        ' Pickup, warranty, service and the three alert dates are all reset to 1900-01-01 as their
        ' starting value.
        getPOSfrm.txtPickupDate.Value = CDate("1900-01-01 00:00:00")
        getPOSfrm.txtWarrantyDt.Value = CDate("1900-01-01 00:00:00")
        getPOSfrm.txtServiceDt.Value = CDate("1900-01-01 00:00:00")
        getPOSfrm.dtpAlert1.Value = CDate("1900-01-01 00:00:00")
        getPOSfrm.dtpAlert2.Value = CDate("1900-01-01 00:00:00")
        getPOSfrm.dtpAlert3.Value = CDate("1900-01-01 00:00:00")
        getPOSfrm.dtpAlert1.CustomFormat = "dd/MM/yyyy hh:mm tt"
        getPOSfrm.dtpAlert2.CustomFormat = "dd/MM/yyyy hh:mm tt"
        getPOSfrm.dtpAlert3.CustomFormat = "dd/MM/yyyy hh:mm tt"

        populateReceiptHeaderCbo(getPOSfrm.cboReceiptHeader)

        ' Vehicle colour, maker and model combos are filled through a short-lived clsVehicle
        ' instance.
        Dim vehicle_cls As New clsVehicle
        vehicle_cls.populateVehicleColorCbo(getPOSfrm.cboColor)
        vehicle_cls.populateVehicleMakerCbo(getPOSfrm.cboMaker)
        vehicle_cls.populateVehicleModelCbo(getPOSfrm.cboModel)

        pos_cls.pos_btnClearClick()

        getPOSfrm.txtMfgCode2.Focus()

        ' The payment type check runs first, so the daily cash-in prompt never appears while
        ' payment types are missing. Missing payment types disable the buttons and switch the form
        ' into first-sync mode.
        varX = checkIsPaymentTypeExist()
        If varX = False Then
            clsTopMostMessageBox.Show("", "No payment type found, please sync to download", MessageBoxButtons.OK, MessageBoxIcon.Error)
            disableAllbtn()
            firstSync = True
            haveMissingDataStartup = True
            frmPOS25x.btnFirstSync.Visible = True
        ElseIf WELSALIXAdmin3x.varPosCompulCashInEveryday = True AndAlso (checkPosCompulCashInOpeningEveryday() = False) Then
            '2021-11-30
            frmPettyCashOperation3x.varOperationType = "cashin"
            '2022-01-11
            frmPettyCashOperation3x.ShowDialog()
            ' Checked again after the dialog closes, because the user can leave it without posting
            ' an opening cash-in.
            If checkPosCompulCashInOpeningEveryday() = False Then
                clsTopMostMessageBox.Show("", "Petty cash type ""Open Account"" cash in amount required", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.disableAllbtn()
                haveMissingDataStartup = True
            End If
        End If

        ' Set even when buttons were disabled above; haveMissingDataStartup is what records that
        ' case.
        fgStartUpComplate = True
    End Sub

    ''' <summary>
    ''' Returns True when today's ledger has a credit entry of type 'Open Account' on the default
    ''' petty cash account, ignoring rows whose offline value is '3'. For example, a 08:00 cash-in
    ''' today gives a count of 1 and True, while yesterday's entry gives 0 and False. A null account
    ''' id is sent as an empty string.
    ''' </summary>
    Private Function checkPosCompulCashInOpeningEveryday() As Boolean
        Dim glLeft As String = pettycash3x_dll.getDefaultPettyCashAccuuid()
        ' The day boundary is local midnight taken from DateTime.Now, formatted as yyyy-MM-dd and
        ' embedded as literal text.
        Dim sql As String = "select count(gluuid) as haveCashIn from generalledger where glaccuuid = @glaccuuid and custom_type = 'Open Account' and cr > 0 and refdate >= '" & DateTime.Now.ToString("yyyy-MM-dd") & " 00:00:00' and (offline is null or offline != '3');"
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@glaccuuid", If(glLeft, ""))
        Dim dt As New DataTable
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            ' Val converts the count column. Any value above zero means the opening cash-in
            ' exists.
            If Val(dt(0)("haveCashIn")) > 0 Then
                Return True
            Else
                Return False
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns the prepaid day limit for a membership category. An empty id returns 0 without
    ''' touching the database, and a null column is coalesced to 0.
    ''' </summary>
    Public Function getMembershipMaxPrepaidLimitDay(membershipCategoryuuid As String) As Double
        If membershipCategoryuuid <> "" Then
            Dim membership_prepaid_limit_day As Double = 0

            Dim scmd As SqlClient.SqlCommand = getCmd()
            scmd.Connection.Open()

            Dim strCmd As String = ""
            strCmd = "select coalesce(limit_prepaid_limit_day, 0) as limit_prepaid_limit_day from membership_category where membership_category_uuid = @membership_category_uuid;"
            scmd.CommandText = strCmd
            scmd.Parameters.AddWithValue("@membership_category_uuid", membershipCategoryuuid)
            ' When no category row matches, ExecuteScalar returns Nothing, and VB converts Nothing
            ' to 0 for a Double.
            membership_prepaid_limit_day = scmd.ExecuteScalar

            scmd.Connection.Close()

            Return membership_prepaid_limit_day
        Else
            Return 0
        End If
    End Function

End Class
