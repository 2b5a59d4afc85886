' Exports the inventory rows selected in frmInventory4x.GridView1 as two spreadsheet files for SQL
' Accounting, and keeps a set of export options in step with their checkboxes. The export handler
' reads each selected grid row once. It fills an item table and, at the same time, collects a
' de-duplicated map of sales GL account codes to descriptions. Each table is then handed to
' frmExportXLS through its shared externalDataDT and fname fields, and both files are opened at
' the end. The checkbox handlers copy each state into a WELSALIXAdmin3x export flag and save the
' settings at once, unless isSaveAllinATime or isLoadSetting is set.
Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Web.Script.Serialization
Imports System.Drawing.Imaging
Imports Tamir.SharpSSH
Imports System.Web
Imports ixlavel.WelsalixOnline

Partial Public Class frmItemPrinter3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when the module check passes, at least one grid row is selected and a folder is
    ''' chosen; any failed gate exits without writing anything. The item table and the GL map are
    ''' filled in one pass over the selection. Two export dialogs then run in order, item file
    ''' first, then GL file, each blocking until closed.
    ''' </summary>
    Private Sub btnExportSQLAcc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportSQLAcc.Click

        ' A False result from the module check ends the export before any dialog appears.
        If SN3x.checkModule("post_sql_accounting", False) = False Then

            Exit Sub

        End If

        ' With no selected rows there is nothing to export, so the folder dialog is never shown.
        If frmInventory4x.GridView1.SelectedRowsCount <= 0 Then

            Exit Sub

        End If

        If folderDlg.ShowDialog() = DialogResult.OK Then

            Dim path As String = folderDlg.SelectedPath
            ' The name takes the form ST_ITEM.<14-digit timestamp>.xls, so repeated exports into
            ' one folder get distinct names. This timestamp is read separately from the GL file's,
            ' so the two can differ by a second.
            Dim fullFilename As String = path & "\ST_ITEM." & DateTime.Now.ToString("yyyyMMddHHmmss") & ".xls"
            ' Rows are later added from a positional string array, so the order of these 38
            ' columns is the contract. Inserting or moving a column means moving the matching
            ' entry in jArr as well.
            Dim dt As DataTable = New DataTable

            dt.Columns.Add("CODE")
            dt.Columns.Add("DESCRIPTION")
            dt.Columns.Add("DESCRIPTION2")
            dt.Columns.Add("DESCRIPTION3")
            dt.Columns.Add("STOCKGROUP")
            dt.Columns.Add("STOCKCONTROL")
            dt.Columns.Add("COSTINGMETHOD")
            dt.Columns.Add("SERIALNUMBER")
            dt.Columns.Add("SHELF")
            dt.Columns.Add("MINQTY")
            dt.Columns.Add("MAXQTY")
            dt.Columns.Add("SUOM")
            dt.Columns.Add("REORDERLEVEL")
            dt.Columns.Add("REORDERQTY")
            dt.Columns.Add("SLTAX")
            dt.Columns.Add("PHTAX")
            dt.Columns.Add("STOCKMATRIX")
            dt.Columns.Add("DEFUOM_ST")
            dt.Columns.Add("DEFUOM_SL")
            dt.Columns.Add("DEFUOM_PH")
            dt.Columns.Add("SCRIPTCODE")
            dt.Columns.Add("ISACTIVE")
            dt.Columns.Add("CREATIONDATE")
            dt.Columns.Add("PICTURE")
            dt.Columns.Add("PICTURECLASS")
            dt.Columns.Add("ATTACHMENTS")
            dt.Columns.Add("NOTE")
            dt.Columns.Add("ITEMTYPE")
            dt.Columns.Add("LEADTIME")
            dt.Columns.Add("BOM_LEADTIME")
            dt.Columns.Add("BOM_ASMCOST")
            dt.Columns.Add("BALSUOMQTY")
            dt.Columns.Add("REMARK1")
            dt.Columns.Add("REMARK2")
            dt.Columns.Add("UOM1")
            dt.Columns.Add("RATE1")
            dt.Columns.Add("REFCOST1")
            dt.Columns.Add("REFPRICE1")

            Dim POpath As String = folderDlg.SelectedPath
            ' Built from the same folder as the item file, with its own timestamp, in the form
            ' GL_ACC.<14 digits>.xls.
            Dim fullFilename2 As String = POpath & "\GL_ACC." & DateTime.Now.ToString("yyyyMMddHHmmss") & ".xls"
            ' Nine columns, filled positionally from cArr in the GL loop.
            Dim dtGL As DataTable = New DataTable
            dtGL.Columns.Add("PARENT")
            dtGL.Columns.Add("CODE")
            dtGL.Columns.Add("DESCRIPTION")
            dtGL.Columns.Add("DESCRIPTION2")
            dtGL.Columns.Add("ACCTYPE")
            dtGL.Columns.Add("SPECIALACCTYPE")
            dtGL.Columns.Add("TAX")
            dtGL.Columns.Add("CASHFLOWTYPE")
            dtGL.Columns.Add("SIC")

            'i ll need this for GL
            Dim salesGLCOA As New Dictionary(Of String, String)

            ' Shows the progress display that the loop updates through display and
            ' ValueProgBetween1to100.
            ld.Showloading()

            Dim j As Integer
            Dim jp As Integer
            For j = 0 To frmInventory4x.GridView1.SelectedRowsCount - 1

                ld.display = "Processing selected item " & (j + 1) & " of " & frmInventory4x.GridView1.SelectedRowsCount
                ' Percentage is floor((j+1)*100/count). For example, with 3 rows it gives 33, then
                ' 66, then 100; the check below pins the last row to exactly 100.
                Dim pct As Integer = Math.Floor((j + 1) * 100 / frmInventory4x.GridView1.SelectedRowsCount)
                If frmInventory4x.GridView1.SelectedRowsCount = (j + 1) Then
                    pct = 100
                End If
                ld.ValueProgBetween1to100 = pct


                Dim isActive As Boolean = False
                Dim status As String

                ' ISACTIVE is "T" only when the grid status text equals "Active"; any other value,
                ' including empty, gives "F".
                status = IIf(frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("status").ToString = "Active", "T", "F")

                ' Only the last segment of a ">"-separated category path is kept. For example,
                ' "Food > Drinks > Tea" gives "Tea". An empty category splits into one empty
                ' element, so lastcat is "" and the index stays valid.
                Dim catarr() As String = frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("cat").ToString.Split(">"c)
                Dim lastcat As String = catarr(catarr.Count - 1).Trim()

                ' Shows one modal warning per offending row, and the loop waits on each box before
                ' going on.
                If frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("itemcode").ToString.Length > 30 Then
                    clsTopMostMessageBox.Show("", "Only 30 characters in item name allowed to be imported into SQL Accounting, item " & frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("itemcode").ToString & " trimmed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' The 20-character check applies to the last category segment, the value that goes
                ' into STOCKGROUP.
                If lastcat.Length > 20 Then
                    clsTopMostMessageBox.Show("", "Only 20 characters in category name allowed to be imported into SQL Accounting, category " & lastcat & " trimmed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If


                ' Entries map by position to the 38 columns above. CODE and DESCRIPTION come from
                ' itemcode and itemdesc, STOCKGROUP from lastcat, and STOCKCONTROL and
                ' SERIALNUMBER are "T" when the grid flag is "1". COSTINGMETHOD is fixed at "0",
                ' REORDERLEVEL comes from the grid, and ISACTIVE is status (entry 22). UOM1 is
                ' unitname (entry 35), RATE1 is fixed at "1", and REFCOST1 and REFPRICE1 are cost
                ' and price. Every other entry is blank.
                Dim jArr() As String = New String() {frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("itemcode").ToString, _
                                                    frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("itemdesc").ToString, _
                                                    "", _
                                                    "", _
                                                    lastcat, _
                                                    IIf(frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("physicalcheck").ToString = "1", "T", "F"), _
                                                    "0", _
                                                    IIf(frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("serial_ctrl").ToString = "1", "T", "F"), _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("reorderlevel").ToString, _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    status, _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("unitname").ToString, _
                                                    "1", _
                                                    frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("cost").ToString, _
                                                    frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("price").ToString}

                ' The array fills the new row's columns in order, so its length and order must
                ' match the column list.
                dt.Rows.Add(jArr)


                ' A code is recorded only if it is non-empty and not already in the map. For
                ' duplicate codes, the description from the first selected row carrying that code
                ' is kept. Both conditions are evaluated because And does not short-circuit; this
                ' is harmless here.
                If frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("salesglacc").ToString <> "" And salesGLCOA.ContainsKey(frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("salesglacc").ToString) = False Then
                    salesGLCOA.Add(frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("salesglacc").ToString, frmInventory4x.GridView1.GetDataRow(frmInventory4x.GridView1.GetSelectedRows(j))("salesglaccdesc").ToString)
                End If

            Next

            ' Clears the loading display before the modal export dialog opens.
            ld.running = False

            ' The export form takes its input through shared fields. ShowDialog blocks until it
            ' closes, so reassigning these fields for the GL file afterwards cannot affect the
            ' item export.
            frmExportXLS.externalDataDT = dt
            frmExportXLS.fname = fullFilename
            frmExportXLS.ShowDialog()


            '------------------------------------------------------- export GL_ACC --------------------------------------------------
            ld.running = True
            ' Reopens the progress display for the GL pass.
            ld.Showloading()

            ' Resets the counter so the GL progress text and percentage start again at 1.
            jp = 0
            ' Runs once per distinct sales GL code gathered above. If no selected row had one, the
            ' loop does not run, so the division below is never reached with a zero count, and
            ' dtGL keeps only its columns.
            For Each kvp As KeyValuePair(Of String, String) In salesGLCOA

                ld.display = "Processing item GL " & (jp + 1) & " of " & salesGLCOA.Count
                ' Same percentage formula as the item pass, based on the number of distinct GL
                ' codes. For example, with 4 codes it reports 25, 50, 75, then 100.
                Dim pct As Integer = Math.Floor((jp + 1) * 100 / salesGLCOA.Count)
                If salesGLCOA.Count = (jp + 1) Then
                    pct = 100
                End If
                ld.ValueProgBetween1to100 = pct

                ' PARENT is blank, CODE and DESCRIPTION are the account code and its description,
                ' and ACCTYPE is fixed at "SL". The remaining columns are blank, giving nine
                ' entries to match dtGL.
                Dim cArr() As String = New String() {"", kvp.Key, _
                                                    kvp.Value, _
                                                    "", _
                                                    "SL", _
                                                    "", _
                                                    "", _
                                                    "", _
                                                    ""}
                dtGL.Rows.Add(cArr)
                ' jp is counted by hand because For Each over a dictionary gives no index.
                jp = jp + 1
            Next

            ld.running = False

            ' Same hand-off as the item export, now pointing the shared fields at the GL table and
            ' the second file name.
            frmExportXLS.externalDataDT = dtGL
            frmExportXLS.fname = fullFilename2
            frmExportXLS.ShowDialog()

            ' Shown only after both export dialogs have closed.
            clsTopMostMessageBox.Show("", "Operation Completed.", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Process.Start with a file path opens each file in the application Windows associates
            ' with .xls. It raises an exception if the export dialog did not create the file.
            System.Diagnostics.Process.Start(fullFilename)
            System.Diagnostics.Process.Start(fullFilename2)

        End If

    End Sub

    ''' <summary>
    ''' Each option checkbox follows this pattern. The new state is stored in the matching
    ''' WELSALIXAdmin3x flag, and the settings are saved straight away.
    ''' </summary>
    Private Sub chkAutoAddLockerDays_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoAddLockerDays.CheckedChanged
        WELSALIXAdmin3x.varExportAutoAddLockerDays = chkAutoAddLockerDays.Checked
        ' CheckedChanged also fires when code sets Checked, for example while settings are being
        ' loaded. The guard skips saving in that case, and during a bulk save, so a partly applied
        ' state is not written once per checkbox.
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Flags set here are only stored and saved; they do not change the export above, which builds
    ''' its columns from a fixed list.
    ''' </summary>
    Private Sub chkPriceCode_CheckedChanged(sender As Object, e As EventArgs) Handles chkPriceCode.CheckedChanged
        WELSALIXAdmin3x.varExportPriceCode = chkPriceCode.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPriceType_CheckedChanged(sender As Object, e As EventArgs) Handles chkPriceType.CheckedChanged
        WELSALIXAdmin3x.varExportPriceType = chkPriceType.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPriceTypeAmount_CheckedChanged(sender As Object, e As EventArgs) Handles chkPriceTypeAmount.CheckedChanged
        WELSALIXAdmin3x.varExportPriceTypeAmount = chkPriceTypeAmount.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The weight, length, height and width handlers each save one dimension flag on its own, so
    ''' any of them can be switched without the others.
    ''' </summary>
    Private Sub chkWeight_CheckedChanged(sender As Object, e As EventArgs) Handles chkWeight.CheckedChanged
        WELSALIXAdmin3x.varExportWeight = chkWeight.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkLength_CheckedChanged(sender As Object, e As EventArgs) Handles chkLength.CheckedChanged
        WELSALIXAdmin3x.varExportLength = chkLength.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkHeight_CheckedChanged(sender As Object, e As EventArgs) Handles chkHeight.CheckedChanged
        WELSALIXAdmin3x.varExportHeight = chkHeight.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkWidth_CheckedChanged(sender As Object, e As EventArgs) Handles chkWidth.CheckedChanged
        WELSALIXAdmin3x.varExportWidth = chkWidth.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkItemOptions_CheckedChanged(sender As Object, e As EventArgs) Handles chkItemOptions.CheckedChanged
        WELSALIXAdmin3x.varExportItemOptions = chkItemOptions.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkShelfLife_CheckedChanged(sender As Object, e As EventArgs) Handles chkShelfLife.CheckedChanged
        WELSALIXAdmin3x.varExportShelfLife = chkShelfLife.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkAutoAddServBy_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoAddServBy.CheckedChanged
        WELSALIXAdmin3x.varExportAutoAddServBy = chkAutoAddServBy.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkAutoGetWeight_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoGetWeight.CheckedChanged
        WELSALIXAdmin3x.varExportAutoGetWeight = chkAutoGetWeight.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Like the other handlers, the new value is kept in memory even when saving is skipped, so a
    ''' later bulk save still picks it up.
    ''' </summary>
    Private Sub chkUseLater_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseLater.CheckedChanged
        WELSALIXAdmin3x.varExportUseLater = chkUseLater.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkWebsite_CheckedChanged(sender As Object, e As EventArgs) Handles chkWebsite.CheckedChanged
        WELSALIXAdmin3x.varExportWebsite = chkWebsite.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the checkbox handlers, clearing the path always saves, even during a load or bulk
    ''' save. The text box and the stored varExportPath are both emptied before the save, so the
    ''' saved value is blank.
    ''' </summary>
    Private Sub btnClearExportPath_Click(sender As Object, e As EventArgs) Handles btnClearExportPath.Click
        txtPath.Text = ""
        WELSALIXAdmin3x.varExportPath = ""

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub

    Private Sub chkLifeTimeQty_CheckedChanged(sender As Object, e As EventArgs) Handles chkLifeTimeQty.CheckedChanged
        WELSALIXAdmin3x.varExportLifeTimeQty = chkLifeTimeQty.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkDailyQty_CheckedChanged(sender As Object, e As EventArgs) Handles chkDailyQty.CheckedChanged
        WELSALIXAdmin3x.varExportDailyQty = chkDailyQty.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkWorkmanship_CheckedChanged(sender As Object, e As EventArgs) Handles chkWorkmanship.CheckedChanged
        WELSALIXAdmin3x.varExportWorkmanship = chkWorkmanship.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMustChangeRemark_CheckedChanged(sender As Object, e As EventArgs) Handles chkMustChangeRemark.CheckedChanged
        WELSALIXAdmin3x.varExportMustChangeRemark = chkMustChangeRemark.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The COGS, purchase and sales GL options are three independent flags, each saved as soon as
    ''' its box changes.
    ''' </summary>
    Private Sub chkCOGSGL_CheckedChanged(sender As Object, e As EventArgs) Handles chkCOGSGL.CheckedChanged
        WELSALIXAdmin3x.varExportCOGSGL = chkCOGSGL.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPurchaseGL_CheckedChanged(sender As Object, e As EventArgs) Handles chkPurchaseGL.CheckedChanged
        WELSALIXAdmin3x.varExportPurchaseGL = chkPurchaseGL.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkSalesGL_CheckedChanged(sender As Object, e As EventArgs) Handles chkSalesGL.CheckedChanged
        WELSALIXAdmin3x.varExportSalesGL = chkSalesGL.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkVideoDuration_CheckedChanged(sender As Object, e As EventArgs) Handles chkVideoDuration.CheckedChanged
        WELSALIXAdmin3x.varExportVideoDuration = chkVideoDuration.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkVideoLink_CheckedChanged(sender As Object, e As EventArgs) Handles chkVideoLink.CheckedChanged
        WELSALIXAdmin3x.varExportVideoLink = chkVideoLink.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMaxCommissionType_CheckedChanged(sender As Object, e As EventArgs) Handles chkMaxCommissionType.CheckedChanged
        WELSALIXAdmin3x.varExportMaxCommissionType = chkMaxCommissionType.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Saves with the same arguments as every other handler: sqlServerloc, sqlceloc, an empty
    ''' string and False.
    ''' </summary>
    Private Sub chkCannotPayWithPrepaid_CheckedChanged(sender As Object, e As EventArgs) Handles chkCannotPayWithPrepaid.CheckedChanged
        WELSALIXAdmin3x.varExportCannotPayWithPrepaid = chkCannotPayWithPrepaid.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkTaxGLAcc_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaxGLAcc.CheckedChanged
        WELSALIXAdmin3x.varExportTaxGLAcc = chkTaxGLAcc.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The input-tax options (enabled, type, amount, code and GL account) are separate flags.
    ''' Changing one saves the full settings, not just that flag.
    ''' </summary>
    Private Sub chkInputTaxEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkInputTaxEnabled.CheckedChanged
        WELSALIXAdmin3x.varExportInputTaxEnabled = chkInputTaxEnabled.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkInputTaxType_CheckedChanged(sender As Object, e As EventArgs) Handles chkInputTaxType.CheckedChanged
        WELSALIXAdmin3x.varExportInputTaxType = chkInputTaxType.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkInputTaxAmount_CheckedChanged(sender As Object, e As EventArgs) Handles chkInputTaxAmount.CheckedChanged
        WELSALIXAdmin3x.varExportInputTaxAmount = chkInputTaxAmount.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkInputTaxCode_CheckedChanged(sender As Object, e As EventArgs) Handles chkInputTaxCode.CheckedChanged
        WELSALIXAdmin3x.varExportInputTaxCode = chkInputTaxCode.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Last input-tax option. It is saved under the same guard as the rest, so switching it during
    ''' a settings load writes nothing.
    ''' </summary>
    Private Sub chkInputTaxGLAcc_CheckedChanged(sender As Object, e As EventArgs) Handles chkInputTaxGLAcc.CheckedChanged
        WELSALIXAdmin3x.varExportInputTaxGLAcc = chkInputTaxGLAcc.Checked
        If isSaveAllinATime = False And isLoadSetting = False Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
End Class
