' Settings-screen handlers that copy control values into shared configuration and the database.
' Each nested handler class holds public control references that the owning form must assign
' before any method runs. Every *_Changed and *_Click method just forwards to one Set or Save
' method, so that method can also be called directly. The setters write straight into fields of
' modGlobals.WELSALIXAdmin3x. The save methods push values through setConfigPara or
' setConfigPara_branch, lzSett.saveLzSetting, or SQL commands from modGlobals.getCmd, and the
' fiscal-year methods write a row and then reload the table into the grid on the same open
' connection.
Imports ixlavel.WELSALIX

Imports System.Net.Mail
Imports System.IO
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports System.IO.Path
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors

Partial Public Class frmSetting3x

    Partial Friend Class TaxSettingHandlers
        ''' <summary>
        ''' Both controls must be assigned before any handler here runs, because the setters read
        ''' them directly.
        ''' </summary>
        Public cboTaxCode As System.Windows.Forms.ComboBox
        Public txtTaxLabelLong As System.Windows.Forms.TextBox

        ''' <summary>
        ''' Copies the long tax label into the shared admin settings exactly as typed; there is no
        ''' trimming or empty check, so clearing the box stores an empty label.
        ''' </summary>
        Public Sub SetTaxLabelLong()
            modGlobals.WELSALIXAdmin3x.varTaxLabelLong = txtTaxLabelLong.Text
        End Sub

        ''' <summary>
        ''' Has the event signature so the combo box can be wired to it; all the work is in
        ''' SetTaxCode.
        ''' </summary>
        Public Sub TaxCode_Changed(sender As Object, e As EventArgs)
            SetTaxCode()
        End Sub

        ''' <summary>
        ''' Uses the combo's Text rather than its selected item, so a typed value that is not in the
        ''' list is stored as well.
        ''' </summary>
        Public Sub SetTaxCode()
            modGlobals.WELSALIXAdmin3x.varTaxCode = cboTaxCode.Text
        End Sub
    End Class

    ''' <summary>
    ''' Adds and deletes fiscal_year rows and rebinds dgvFiscalYear to a fresh read of the table
    ''' after each change.
    ''' </summary>
    Friend Class FiscalYearHandlers
        Public dtpStart As System.Windows.Forms.DateTimePicker
        Public dtpEnd As System.Windows.Forms.DateTimePicker
        Public dgvFiscalYear As System.Windows.Forms.DataGridView
        Public txtFiscalYear As System.Windows.Forms.TextBox

        Public Sub AddFiscalYear_Click(sender As Object, e As EventArgs)
            AddFiscalYear()
        End Sub

        Public Sub AddFiscalYear()
            Dim startDate, endDate As String
            Dim reader As SqlDataReader
            Dim table As DataTable
            Dim uuid, sql As String
            Dim cmd As SqlCommand
            ' A new GUID string becomes fiscal_uuid on each insert, so adding the same year twice
            ' gives two rows with distinct keys.
            Dim newGuid As Guid = Guid.NewGuid()
            uuid = newGuid.ToString()
            Dim pickedDate As DateTime = dtpStart.Value
            ' The picker's time of day is discarded. A start picked at 15:30 is stored as that
            ' day's 00:00:00, and an end picked at 08:10 as that day's 23:59:59, so the range
            ' covers both whole days.
            startDate = pickedDate.ToString("yyyy-MM-dd 00:00:00")
            pickedDate = dtpEnd.Value
            endDate = pickedDate.ToString("yyyy-MM-dd 23:59:59")
            sql = "INSERT INTO fiscal_year (fiscal_uuid, companyid, fiscal_year, fiscal_date_start, fiscal_date_end) VALUES(@fiscal_uuid, @companyid, @fiscal_year, @fiscal_date_start, @fiscal_date_end)"
            cmd = modGlobals.getCmd()
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@fiscal_uuid", uuid)
            cmd.Parameters.AddWithValue("@companyid", CStr(modGlobals.WELSALIX3x.companyid))
            cmd.Parameters.AddWithValue("@fiscal_year", txtFiscalYear.Text)
            cmd.Parameters.AddWithValue("@fiscal_date_start", startDate)
            cmd.Parameters.AddWithValue("@fiscal_date_end", endDate)
            ' One open connection serves both the insert and the reload; it is closed only after
            ' the reader has been consumed.
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            ' Removes the insert parameters so the reused command carries only what the select
            ' needs.
            cmd.Parameters.Clear()
            ' Reads back just the three columns the grid shows; fiscal_uuid and companyid are not
            ' selected.
            sql = "Select fiscal_year, fiscal_date_start, fiscal_date_end from fiscal_year"
            cmd.CommandText = sql
            reader = cmd.ExecuteReader()
            table = New DataTable()
            ' DataTable.Load reads the reader to its end, and this must happen before the
            ' connection is closed, because the reader needs the open connection.
            table.Load(reader)
            cmd.Connection.Close()
            ' Assigning a new table replaces the grid's rows instead of appending to them.
            dgvFiscalYear.DataSource = table
        End Sub

        Public Sub DeleteFiscalYear_Click(sender As Object, e As EventArgs)
            DeleteFiscalYear()
        End Sub

        ''' <summary>
        ''' Deletes by the fiscal_year text of the grid's current row, so every row sharing that
        ''' label is removed, not only the selected one. It then reloads the grid the same way
        ''' AddFiscalYear does.
        ''' </summary>
        Public Sub DeleteFiscalYear()
            Dim reader As SqlDataReader
            Dim row As System.Windows.Forms.DataGridViewRow = dgvFiscalYear.CurrentRow
            Dim table As DataTable
            Dim sql As String
            Dim cmd As SqlCommand
            ' The column named fiscal_year exists because the reload query selects it under that
            ' name.
            Dim fiscalYear As String = CStr(row.Cells("fiscal_year").Value)
            sql = "delete from fiscal_year where fiscal_year = @fiscal_year"
            cmd = modGlobals.getCmd()
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@fiscal_year", fiscalYear)
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            ' Same parameter reset as in AddFiscalYear before the command is reused for the
            ' select.
            cmd.Parameters.Clear()
            sql = "Select fiscal_year, fiscal_date_start, fiscal_date_end from fiscal_year"
            cmd.CommandText = sql
            reader = cmd.ExecuteReader()
            table = New DataTable()
            table.Load(reader)
            cmd.Connection.Close()
            dgvFiscalYear.DataSource = table
        End Sub
    End Class

    ''' <summary>
    ''' Caches the purchase-order prefix and suffix from their text boxes until SavePoNumbering
    ''' writes them to configuration.
    ''' </summary>
    Friend Class PurchaseOrderNumberingHandlers
        ''' <summary>
        ''' Set from outside this class; SavePoNumbering reads it when choosing where the prefix is
        ''' stored.
        ''' </summary>
        Public isBranch As Boolean
        Public poPrefix As String
        Public poSuffix As String
        Public txtPoPrefix As System.Windows.Forms.TextBox
        Public txtPoSuffix As System.Windows.Forms.TextBox

        Public Sub PoPrefix_Changed(sender As Object, e As EventArgs)
            SetPoPrefix()
        End Sub

        ''' <summary>
        ''' Only caches the text; nothing is persisted until SavePoNumbering runs.
        ''' </summary>
        Public Sub SetPoPrefix()
            poPrefix = txtPoPrefix.Text
        End Sub

        Public Sub PoSuffix_Changed(sender As Object, e As EventArgs)
            SetPoSuffix()
        End Sub

        Public Sub SetPoSuffix()
            poSuffix = txtPoSuffix.Text
        End Sub

        Public Sub SavePoNumbering_Click(sender As Object, e As EventArgs)
            SavePoNumbering()
        End Sub

        ''' <summary>
        ''' Writes the cached prefix and suffix, not the current text box contents, under the keys
        ''' PO_PRE and PO_SUF. Each key goes through either the branch-level or the general
        ''' configuration setter.
        ''' </summary>
        Public Sub SavePoNumbering()
            Dim useBranchConfig As Boolean = modGlobals.WELSALIX3x.getBranchConfig()
            If isBranch Then
                modGlobals.WELSALIX3x.setConfigPara_branch("PO_PRE", poPrefix)
            Else
                modGlobals.WELSALIX3x.setConfigPara("PO_PRE", poPrefix)
            End If
            If useBranchConfig Then
                modGlobals.WELSALIX3x.setConfigPara_branch("PO_SUF", poSuffix)
            Else
                modGlobals.WELSALIX3x.setConfigPara("PO_SUF", poSuffix)
            End If
            ' The confirmation appears after both writes, with no check of their outcome.
            MessageBox.Show("Setting updated", "WELSALIX")
        End Sub
    End Class

    ''' <summary>
    ''' Saves the accounting checkboxes and the company's fiscal period together from one button.
    ''' </summary>
    Friend Class AccountingSettingHandlers
        Public chkDeliveryAcc As System.Windows.Forms.CheckBox
        Public chkDiscountAcc As System.Windows.Forms.CheckBox
        Public chkServiceChargeAcc As System.Windows.Forms.CheckBox
        Public chkTaxRoundingAcc As System.Windows.Forms.CheckBox
        Public dtpFiscalEnd As System.Windows.Forms.DateTimePicker
        Public dtpFiscalStart As System.Windows.Forms.DateTimePicker

        Public Sub SaveAccounting_Click(sender As Object, e As EventArgs)
            SaveAccounting()
        End Sub

        ''' <summary>
        ''' Saves in two stages. First the four checkbox flags go into lzSett and are persisted with
        ''' saveLzSetting, then the fiscal start and end dates are written to the companyinfo row
        ''' for the current company. If the SQL step throws, the lzSett flags have already been
        ''' saved.
        ''' </summary>
        Public Sub SaveAccounting()
            modGlobals.lzSett.DeliveryAcc = chkDeliveryAcc.Checked
            modGlobals.lzSett.DiscountAcc = chkDiscountAcc.Checked
            modGlobals.lzSett.ServiceChargeACC = chkServiceChargeAcc.Checked
            modGlobals.lzSett.TaxRoundingACC = chkTaxRoundingAcc.Checked
            modGlobals.lzSett.saveLzSetting()
            Dim sql As String
            Dim cmd As SqlCommand = modGlobals.getCmd()
            cmd.Connection.Open()
            Dim fiscalEnd, fiscalStart As DateTime
            fiscalStart = dtpFiscalStart.Value
            fiscalEnd = dtpFiscalEnd.Value
            ' The same update also sets offline to '2' on every save.
            sql = "update companyinfo set comfiscalstart = @comfiscalstart, comfiscalend = @comfiscalend, offline = '2' where companyid = @companyid;"
            cmd.CommandText = sql
            ' Dates are stored as yyyy-MM-dd with no time part, unlike the fiscal_year table,
            ' which stores start-of-day and end-of-day times.
            cmd.Parameters.AddWithValue("@comfiscalstart", fiscalStart.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@comfiscalend", fiscalEnd.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@companyid", CStr(modGlobals.WELSALIX3x.companyid))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            MsgBox("Setting saved", MsgBoxStyle.OkOnly)
        End Sub
    End Class

    Friend Class CashSaleSettingHandlers
        Public gleCashSaleGlAcc As DevExpress.XtraEditors.GridLookUpEdit
        Public glePosCrGl As DevExpress.XtraEditors.GridLookUpEdit
        Public txtCsPrefix As System.Windows.Forms.TextBox
        Public txtCsSuffix As System.Windows.Forms.TextBox
        Public txtCsTerms As System.Windows.Forms.TextBox

        Public Sub SaveCashSale_Click(sender As Object, e As EventArgs)
            SaveCashSale()
        End Sub

        ''' <summary>
        ''' Writes five configuration keys one after another through setConfigPara, never the branch
        ''' variant, then persists lzSett and confirms.
        ''' </summary>
        Public Sub SaveCashSale()
            modGlobals.WELSALIX3x.setConfigPara("CS_PRE", txtCsPrefix.Text)
            modGlobals.WELSALIX3x.setConfigPara("CS_SUF", txtCsSuffix.Text)
            modGlobals.WELSALIX3x.setConfigPara("CS_T&C", txtCsTerms.Text)
            ' Both lookup values are converted with CStr, so the stored text is whatever EditValue
            ' the lookup editor holds for its current selection.
            modGlobals.WELSALIX3x.setConfigPara("CS_GL_ACC", CStr(gleCashSaleGlAcc.EditValue))
            modGlobals.WELSALIX3x.setConfigPara("POS_CR_GLUUID", CStr(glePosCrGl.EditValue))
            modGlobals.lzSett.saveLzSetting()
            MsgBox("Setting saved", MsgBoxStyle.OkOnly)
        End Sub
    End Class

    ''' <summary>
    ''' Each handler pair mirrors one checkbox into a matching field of WELSALIXAdmin3x as soon as
    ''' it changes. Nothing is written to disk by this class.
    ''' </summary>
    Friend Class PrintOptionHandlers
        Public chkCashPushNotification As System.Windows.Forms.CheckBox
        Public chkFullItemPrint As System.Windows.Forms.CheckBox
        Public chkPrintOrder As System.Windows.Forms.CheckBox
        Public chkPrintCashBulk As System.Windows.Forms.CheckBox
        Public chkPrintCash As System.Windows.Forms.CheckBox
        Public chkCutItemCategory As System.Windows.Forms.CheckBox
        Public chkCutItemCategoryNoMerge As System.Windows.Forms.CheckBox
        Public chkDummyPrint As System.Windows.Forms.CheckBox
        Public chkDuplicateOriToDummy As System.Windows.Forms.CheckBox
        Public chkFullCategoryPrint As System.Windows.Forms.CheckBox
        Public chkItemBarcode As System.Windows.Forms.CheckBox
        Public chkPrintItemSeparately As System.Windows.Forms.CheckBox
        Public chkPrintItemSeparatelyOrder As System.Windows.Forms.CheckBox
        Public chkPrintRecent As System.Windows.Forms.CheckBox
        Public chkPrintLockerSeparately As System.Windows.Forms.CheckBox
        Public chkSeparateEachItem As System.Windows.Forms.CheckBox
        Public chkPrintEditedReceipt As System.Windows.Forms.CheckBox
        Public chkPrintItemSticker As System.Windows.Forms.CheckBox
        Public chkPrintOrderSticker As System.Windows.Forms.CheckBox
        Public chkPrintSplitPayInfo As System.Windows.Forms.CheckBox
        Public chkPrintKitchenAfterVoid As System.Windows.Forms.CheckBox
        Public chkPrintVoidedReceipt As System.Windows.Forms.CheckBox
        Public chkReceiptWithBarcodeFooter As System.Windows.Forms.CheckBox
        Public chkEnableReceiptBarcode As System.Windows.Forms.CheckBox

        Public Sub PrintCash_Changed(sender As Object, e As EventArgs)
            SetPrintCash()
        End Sub

        ''' <summary>
        ''' Takes effect in memory immediately; there is no separate save button for these print
        ''' flags.
        ''' </summary>
        Public Sub SetPrintCash()
            modGlobals.WELSALIXAdmin3x.varPrintCash = chkPrintCash.Checked
        End Sub

        Public Sub EmailCash_Changed(sender As Object, e As EventArgs)
            SetEmailCash()
        End Sub

        Public Sub SetEmailCash()
            modGlobals.WELSALIXAdmin3x.varEmailCash = chkPrintCash.Checked
        End Sub

        Public Sub CashPushNotification_Changed(sender As Object, e As EventArgs)
            SetCashPushNotification()
        End Sub

        Public Sub SetCashPushNotification()
            modGlobals.WELSALIXAdmin3x.varCashWELSALIXPushNotification = chkCashPushNotification.Checked
        End Sub

        Public Sub PrintCashBulk_Changed(sender As Object, e As EventArgs)
            SetPrintCashBulk()
        End Sub

        Public Sub SetPrintCashBulk()
            modGlobals.WELSALIXAdmin3x.varPrintCashBulk = chkPrintCashBulk.Checked
        End Sub

        Public Sub PrintOrder_Changed(sender As Object, e As EventArgs)
            SetPrintOrder()
        End Sub

        Public Sub SetPrintOrder()
            modGlobals.WELSALIXAdmin3x.varPrintOrder = chkPrintOrder.Checked
        End Sub

        Public Sub FullItemPrint_Changed(sender As Object, e As EventArgs)
            SetFullItemPrint()
        End Sub

        Public Sub SetFullItemPrint()
            modGlobals.WELSALIXAdmin3x.varFullItemPrint = chkFullItemPrint.Checked
        End Sub

        Public Sub FullCategoryPrint_Changed(sender As Object, e As EventArgs)
            SetFullCategoryPrint()
        End Sub

        Public Sub SetFullCategoryPrint()
            modGlobals.WELSALIXAdmin3x.varFullCategoryPrint = chkFullCategoryPrint.Checked
        End Sub

        Public Sub EnableReceiptBarcode_Changed(sender As Object, e As EventArgs)
            SetEnableReceiptBarcode()
        End Sub

        Public Sub SetEnableReceiptBarcode()
            modGlobals.WELSALIXAdmin3x.varEnableReceiptBarcode = chkEnableReceiptBarcode.Checked
        End Sub

        Public Sub ReceiptWithBarcodeFooter_Changed(sender As Object, e As EventArgs)
            SetReceiptWithBarcodeFooter()
        End Sub

        Public Sub SetReceiptWithBarcodeFooter()
            modGlobals.WELSALIXAdmin3x.varReceiptWithBarcodeFooter = chkReceiptWithBarcodeFooter.Checked
        End Sub

        Public Sub PrintItemSeparately_Changed(sender As Object, e As EventArgs)
            SetPrintItemSeparately()
        End Sub

        ''' <summary>
        ''' This field receives the checkbox state as the text "True" or "False", because CStr
        ''' converts the Boolean, while the other flags here keep it as a Boolean.
        ''' </summary>
        Public Sub SetPrintItemSeparately()
            modGlobals.WELSALIXAdmin3x.varPrintItemSeparately = CStr(chkPrintItemSeparately.Checked)
        End Sub

        Public Sub PrintItemSeparatelyOrder_Changed(sender As Object, e As EventArgs)
            SetPrintItemSeparatelyOrder()
        End Sub

        Public Sub SetPrintItemSeparatelyOrder()
            modGlobals.WELSALIXAdmin3x.varPrintItemSeparatelyOrder = chkPrintItemSeparatelyOrder.Checked
        End Sub

        Public Sub PrintRecent_Changed(sender As Object, e As EventArgs)
            SetPrintRecent()
        End Sub

        Public Sub SetPrintRecent()
            modGlobals.WELSALIXAdmin3x.varPrintRecent = chkPrintRecent.Checked
        End Sub

        Public Sub PrintRecent_Changed2(sender As Object, e As EventArgs)
            SetPrintRecent2()
        End Sub

        Public Sub SetPrintRecent2()
            modGlobals.WELSALIXAdmin3x.varPrintRecent = chkPrintRecent.Checked
        End Sub

        Public Sub ItemBarcode_Changed(sender As Object, e As EventArgs)
            SetItemBarcode()
        End Sub

        Public Sub SetItemBarcode()
            modGlobals.WELSALIXAdmin3x.varItemBarcode = chkItemBarcode.Checked
        End Sub

        Public Sub SeparateEachItem_Changed(sender As Object, e As EventArgs)
            SetSeparateEachItem()
        End Sub

        Public Sub SetSeparateEachItem()
            modGlobals.WELSALIXAdmin3x.varSeparateEachItem = chkSeparateEachItem.Checked
        End Sub

        Public Sub CutItemCategory_Changed(sender As Object, e As EventArgs)
            SetCutItemCategory()
        End Sub

        ''' <summary>
        ''' CutItemCategory and CutItemCategoryNoMerge are separate flags; neither setter changes
        ''' the other, so both can be on at once.
        ''' </summary>
        Public Sub SetCutItemCategory()
            modGlobals.WELSALIXAdmin3x.varCutItemCategory = chkCutItemCategory.Checked
        End Sub

        Public Sub CutItemCategoryNoMerge_Changed(sender As Object, e As EventArgs)
            SetCutItemCategoryNoMerge()
        End Sub

        Public Sub SetCutItemCategoryNoMerge()
            modGlobals.WELSALIXAdmin3x.varCutItemCategoryNoMerge = chkCutItemCategoryNoMerge.Checked
        End Sub

        Public Sub PrintKitchenAfterVoid_Changed(sender As Object, e As EventArgs)
            SetPrintKitchenAfterVoid()
        End Sub

        Public Sub SetPrintKitchenAfterVoid()
            modGlobals.WELSALIXAdmin3x.varPrintKitchenAfterVoid = chkPrintKitchenAfterVoid.Checked
        End Sub

        Public Sub PrintOrderSticker_Changed(sender As Object, e As EventArgs)
            SetPrintOrderSticker()
        End Sub

        Public Sub SetPrintOrderSticker()
            modGlobals.WELSALIXAdmin3x.varPrintOrderSticker = chkPrintOrderSticker.Checked
        End Sub

        Public Sub PrintLockerSeparately_Changed(sender As Object, e As EventArgs)
            SetPrintLockerSeparately()
        End Sub

        Public Sub SetPrintLockerSeparately()
            modGlobals.WELSALIXAdmin3x.varPrintLockerSeparately = chkPrintLockerSeparately.Checked
        End Sub

        Public Sub PrintSplitPayInfo_Changed(sender As Object, e As EventArgs)
            SetPrintSplitPayInfo()
        End Sub

        Public Sub SetPrintSplitPayInfo()
            modGlobals.WELSALIXAdmin3x.varPrintSplitPayInfo = chkPrintSplitPayInfo.Checked
        End Sub

        Public Sub PrintItemSticker_Changed(sender As Object, e As EventArgs)
            SetPrintItemSticker()
        End Sub

        Public Sub SetPrintItemSticker()
            modGlobals.WELSALIXAdmin3x.varPrintItemSticker = chkPrintItemSticker.Checked
        End Sub

        Public Sub PrintVoidedReceipt_Changed(sender As Object, e As EventArgs)
            SetPrintVoidedReceipt()
        End Sub

        Public Sub SetPrintVoidedReceipt()
            modGlobals.WELSALIXAdmin3x.varPrintVoidedReceipt = chkPrintVoidedReceipt.Checked
        End Sub

        Public Sub PrintEditedReceipt_Changed(sender As Object, e As EventArgs)
            SetPrintEditedReceipt()
        End Sub

        Public Sub SetPrintEditedReceipt()
            modGlobals.WELSALIXAdmin3x.varPrintEditedReceipt = chkPrintEditedReceipt.Checked
        End Sub

        Public Sub DuplicateOriToDummy_Changed(sender As Object, e As EventArgs)
            SetDuplicateOriToDummy()
        End Sub

        ''' <summary>
        ''' DuplicateOriToDummy and DummyPrint are written independently of each other by their own
        ''' setters.
        ''' </summary>
        Public Sub SetDuplicateOriToDummy()
            modGlobals.WELSALIXAdmin3x.varDuplicateOriToDummy = chkDuplicateOriToDummy.Checked
        End Sub

        Public Sub DummyPrint_Changed(sender As Object, e As EventArgs)
            SetDummyPrint()
        End Sub

        Public Sub SetDummyPrint()
            modGlobals.WELSALIXAdmin3x.varDummyPrint = chkDummyPrint.Checked
        End Sub
    End Class

    Partial Friend Class ReceiptPrinterHandlers
        ''' <summary>
        ''' The methods below read nudReceiptCopy, the three radio buttons and the two printer name
        ''' boxes, so these must be assigned before the handlers are wired.
        ''' </summary>
        Public cboReceiptSetting As System.Windows.Forms.ComboBox
        Public nudSetting1 As System.Windows.Forms.NumericUpDown
        Public nudSetting2 As System.Windows.Forms.NumericUpDown
        Public nudSetting3 As System.Windows.Forms.NumericUpDown
        Public nudSetting4 As System.Windows.Forms.NumericUpDown
        Public nudSetting5 As System.Windows.Forms.NumericUpDown
        Public nudSetting6 As System.Windows.Forms.NumericUpDown
        Public nudReceiptCopy As System.Windows.Forms.NumericUpDown
        Public nudSetting8 As System.Windows.Forms.NumericUpDown
        Public rbPrinter As System.Windows.Forms.RadioButton
        Public rbBoth As System.Windows.Forms.RadioButton
        Public rbSms As System.Windows.Forms.RadioButton
        Public txtSetting1 As System.Windows.Forms.TextBox
        Public txtSetting2 As System.Windows.Forms.TextBox
        Public txtSetting3 As System.Windows.Forms.TextBox
        Public txtSetting4 As System.Windows.Forms.TextBox
        Public txtSetting5 As System.Windows.Forms.TextBox
        Public txtSetting6 As System.Windows.Forms.TextBox
        Public txtReceiptPrinter As System.Windows.Forms.TextBox
        Public txtReceiptPrinterA4 As System.Windows.Forms.TextBox
        Public txtSetting9 As System.Windows.Forms.TextBox
        Public txtSetting10 As System.Windows.Forms.TextBox
        Public txtSetting11 As System.Windows.Forms.TextBox
        Public txtSetting12 As System.Windows.Forms.TextBox
        Public txtSetting13 As System.Windows.Forms.TextBox
        Public txtSetting14 As System.Windows.Forms.TextBox

        Public Sub ReceiptPrinterName_Changed(sender As Object, e As EventArgs)
            SetReceiptPrinterName()
        End Sub

        ''' <summary>
        ''' Assigns the typed name directly, with no check that a printer of that name is installed.
        ''' </summary>
        Public Sub SetReceiptPrinterName()
            modGlobals.WELSALIXAdmin3x.getReceiptPrinter().PrinterName = txtReceiptPrinter.Text
        End Sub

        Public Sub SelectReceiptPrinter_Click(sender As Object, e As EventArgs)
            SelectReceiptPrinter()
        End Sub

        ''' <summary>
        ''' Shows the standard print dialog. On OK, it serializes a clone of the chosen
        ''' PrinterSettings with BinaryFormatter to prt1.vxd under modGlobals.SettingLoc and then
        ''' shows the printer's name in txtReceiptPrinter. Cancel leaves both the file and the text
        ''' box unchanged.
        ''' </summary>
        Public Sub SelectReceiptPrinter()
            Dim dialog As New PrintDialog()
            Dim result As System.Windows.Forms.DialogResult = dialog.ShowDialog()
            If result = System.Windows.Forms.DialogResult.OK Then
                Dim formatter As BinaryFormatter
                Dim stream As New FileStream(modGlobals.SettingLoc & "\prt1.vxd", FileMode.OpenOrCreate)
                formatter = New BinaryFormatter()
                ' Clone gives a copy of the dialog's settings, so the snapshot written to the file
                ' does not depend on the dialog object.
                formatter.Serialize(stream, dialog.PrinterSettings.Clone())
                stream.Close()
                ' The text box is updated only after the file is written, so an exception during
                ' the write leaves the old name showing.
                txtReceiptPrinter.Text = dialog.PrinterSettings.PrinterName.ToString()
            End If
        End Sub

        Public Sub ReceiptCopy_Changed(sender As Object, e As EventArgs)
            SetReceiptCopy()
        End Sub

        ''' <summary>
        ''' Convert.ToInt32 on a Decimal rounds ties to the even integer, so 2.5 would become 2 and
        ''' 3.5 would become 4. A control showing whole numbers passes its value through unchanged.
        ''' </summary>
        Public Sub SetReceiptCopy()
            modGlobals.WELSALIXAdmin3x.varReceiptCopy = Convert.ToInt32(nudReceiptCopy.Value)
        End Sub

        Public Sub ReceiptTypePrinter_Changed(sender As Object, e As EventArgs)
            SetReceiptTypeFromPrinter()
        End Sub

        ''' <summary>
        ''' All three receipt-type setters run the same checks in the same order, so the stored
        ''' value depends only on which radio is checked at that moment, not on which button raised
        ''' the event. Printer takes precedence over SMS, and SMS over Both; if none is checked, the
        ''' previous value is kept.
        ''' </summary>
        Public Sub SetReceiptTypeFromPrinter()
            If rbPrinter.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "Printer"
            ElseIf rbSms.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "SMS"
            ElseIf rbBoth.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "Both"
            End If
        End Sub

        Public Sub ReceiptTypeSms_Changed(sender As Object, e As EventArgs)
            SetReceiptTypeFromSms()
        End Sub

        ''' <summary>
        ''' Because the logic is identical, the event from the button being cleared and the one
        ''' being checked both store the same final value.
        ''' </summary>
        Public Sub SetReceiptTypeFromSms()
            If rbPrinter.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "Printer"
            ElseIf rbSms.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "SMS"
            ElseIf rbBoth.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "Both"
            End If
        End Sub

        Public Sub ReceiptTypeBoth_Changed(sender As Object, e As EventArgs)
            SetReceiptTypeFromBoth()
        End Sub

        Public Sub SetReceiptTypeFromBoth()
            If rbPrinter.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "Printer"
            ElseIf rbSms.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "SMS"
            ElseIf rbBoth.Checked Then
                modGlobals.WELSALIXAdmin3x.varPrintReceiptType = "Both"
            End If
        End Sub

        Public Sub ReceiptPrinterA4Name_Changed(sender As Object, e As EventArgs)
            SetReceiptPrinterA4Name()
        End Sub

        ''' <summary>
        ''' Works like SetReceiptPrinterName, but sets the name on the object returned by
        ''' getReceiptPrinterA4.
        ''' </summary>
        Public Sub SetReceiptPrinterA4Name()
            modGlobals.WELSALIXAdmin3x.getReceiptPrinterA4().PrinterName = txtReceiptPrinterA4.Text
        End Sub

        Public Sub SelectReceiptPrinterA4_Click(sender As Object, e As EventArgs)
            SelectReceiptPrinterA4()
        End Sub
    End Class

End Class
