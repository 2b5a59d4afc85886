Imports JalveRio.modGlobals

Imports System.IO

Public Class frmUtilitiesEntry
    ''' <summary>
    ''' Read by newUtilBill and the save handlers: a non-empty utuuid makes the form load that bill
    ''' and lets Save update it, while an empty one means a new bill that only Save As New can
    ''' store.
    ''' </summary>
    Public selected_utility As New JalveRio.clsUtilitiesBill.util

    Private Sub openUtbill(utuuid As String)

    End Sub
    ''' <summary>
    ''' Reset runs first so the lookups hold their data before newUtilBill assigns EditValues from a
    ''' stored bill; the navigator images come from ImageCollection1 by index.
    ''' </summary>
    Private Sub frmUtilitiesEntry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Call Me.btnReset.PerformClick()
        ' Reset ends by blanking the reference, description and payment fields, so newUtilBill
        ' runs again here to refill them when an existing bill is being opened.
        newUtilBill()

        gcUtilDtl.UseEmbeddedNavigator = True
        gcUtilDtl.EmbeddedNavigator.Buttons.ImageList = ImageCollection1
        gcUtilDtl.EmbeddedNavigator.Buttons.First.ImageIndex = 4 'Go to First
        gcUtilDtl.EmbeddedNavigator.Buttons.PrevPage.ImageIndex = 9 'Go to Prior 10 rows
        gcUtilDtl.EmbeddedNavigator.Buttons.Prev.ImageIndex = 8 'Go to Previous row
        gcUtilDtl.EmbeddedNavigator.Buttons.Next.ImageIndex = 6 'Go to Next row
        gcUtilDtl.EmbeddedNavigator.Buttons.NextPage.ImageIndex = 7 'Go to Next 10 rows
        gcUtilDtl.EmbeddedNavigator.Buttons.Last.ImageIndex = 5 'Go to Last
        gcUtilDtl.EmbeddedNavigator.Buttons.Append.ImageIndex = 0 'Add Row
        gcUtilDtl.EmbeddedNavigator.Buttons.Remove.ImageIndex = 10 'Remove Row
        gcUtilDtl.EmbeddedNavigator.Buttons.Edit.ImageIndex = 1 '"Edit"
        gcUtilDtl.EmbeddedNavigator.Buttons.EndEdit.ImageIndex = 2 '"Update"
        gcUtilDtl.EmbeddedNavigator.Buttons.CancelEdit.ImageIndex = 3 '"Cancel"

        ' Lets a grid row grow taller to show multi-line descriptions.
        gvUtilDtl.OptionsView.RowAutoHeight = True
    End Sub

    ''' <summary>
    ''' Shows the default instance without waiting for it to close; new codes only appear in
    ''' leacccode after Reset reloads the lookups.
    ''' </summary>
    Private Sub btnNewAccCode_Click(sender As Object, e As EventArgs) Handles btnNewAccCode.Click
        With frmAccNewAccountCode
            .acccode = Nothing
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Keeps a single vendor window: an open frmVendor is brought forward instead of opening a
    ''' second one.
    ''' </summary>
    Private Sub btnNewVendor_Click(sender As Object, e As EventArgs) Handles btnNewVendor.Click
        For Each fm As Form In Application.OpenForms
            If TypeOf fm Is frmVendor Then
                fm.Activate()
                Exit Sub
            End If
        Next

        Dim newfm As New frmVendor()
        newfm.Show()

    End Sub

    ''' <summary>
    ''' Opens the modal table editor for utility types; gleUtilType picks up changes only on the
    ''' next Reset.
    ''' </summary>
    Private Sub btnNewType_Click(sender As Object, e As EventArgs) Handles btnNewType.Click
        Dim frm As New frmGeneralTable(frmGeneralTable.table_available.utilities_type)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reloads every lookup (detail account, payment account, vendor, tax code, utility type),
    ''' rebinds the detail grid through newUtilBill and returns the header fields to their defaults.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        Dim interAccounting As clsAccounting
        Dim RdrA As SqlClient.SqlDataReader
        Dim sSql As String
        Dim cmd As SqlClient.SqlCommand
        Dim ada As SqlClient.SqlDataAdapter
        Dim tbl As DataTable
        ' One clsAccounting instance built from the server settings serves all three GL account
        ' lookups below.
        interAccounting = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        With interAccounting
            ' An empty filter fills leacccode with all GL accounts; btnInsert reads the selected
            ' row from it for each detail line.
            .populateGLAccLE(Me.leacccode, "")
        End With

        Me.GridLookUpEdit1View.RefreshData()
        With Me.GridLookUpEdit1View.OptionsView
            .ShowAutoFilterRow = True
            .RowAutoHeight = True
        End With

        With interAccounting
            .populateGLAccLE(Me.glePaymentAccount, "")
        End With

        With interAccounting
            ' The filter is passed as a raw SQL fragment that starts with its own where keyword.
            .populateGLAccLE(Me.leUtilsVendor, " where g.acctypeid = 1 ") '20150602 add acc type id = 1 for retrieve account payable only
        End With


        Dim iii As New clsInvForm
        With iii
            ' btnInsert requires a selection from gleTaxCode only when the tax amount is above
            ' zero.
            .populateTaxCode(Me.gleTaxCode)
        End With

        ' Utility types are limited to the current company through a parameter, so the company id
        ' is never spliced into the SQL text.
        sSql = "Select utiltypeuuid, utiltype from utilities_type where companyid=@companyid"
        cmd = getCmd()
        cmd.CommandText = sSql
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

        tbl = New DataTable
        ' The connection stays open only while tbl.Load reads the whole reader; closing it earlier
        ' would leave the table empty.
        cmd.Connection.Open()
        RdrA = cmd.ExecuteReader
        tbl.Load(RdrA)
        cmd.Connection.Close()

        With gleUtilType
            ' Clearing DataSource before assigning the new table makes the editor rebind even on a
            ' repeat Reset.
            .Properties.DataSource = Nothing
            .Properties.DataSource = tbl
            .Properties.DisplayMember = "utiltype"
            .Properties.ValueMember = "utiltypeuuid"

            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.PopupFormSize = New Size(500, 300)
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            ' Typed text that matches no list item can still become the value; getUT stores
            ' EditValue as uttype_uuid and the display text as utiltype.
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.View.OptionsView.ShowAutoFilterRow = True
        End With

        Me.GridView1.RefreshData()
        With Me.GridView1.OptionsView
            .ShowAutoFilterRow = True
            .RowAutoHeight = True
        End With

        Dim colm As DevExpress.XtraGrid.Columns.GridColumn
        ' Hides every popup column, then shows only the type name, sorted A to Z.
        For Each colm In gleUtilType.Properties.View.Columns
            colm.Visible = False

            Select Case colm.FieldName
                Case "utiltype"
                    colm.Caption = "Utilities Type"
                    colm.Visible = True
                    colm.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            End Select
        Next

        ' newUtilBill runs before the fields below are reset, so on an existing bill these lines
        ' overwrite its loaded text; the form Load handler calls newUtilBill a second time for
        ' that reason.
        Call newUtilBill()
        With Me
            .txtUtilRefNo.Text = ""
            .dtpUtilDate.Value = Now
            .txtUtilDesc.Text = ""

            .txtDescription.Text = ""
            .txtDr.Text = ""

            ' Defaults to "Pending"; both save handlers post payment entries only when the status
            ' reads exactly "Paid".
            .cboPaymentStatus.Text = "Pending"
            .txtPaymentRemark.Text = ""
        End With


    End Sub

    ''' <summary>
    ''' Gets the "Utilities Bill" DataSet from clsReportDB and binds its util_dtl table to the grid;
    ''' for an existing bill it also copies the header row into the controls and into
    ''' selected_utility.
    ''' </summary>
    Private Sub newUtilBill()
        Dim rptDB As clsReportDB
        Dim ds As DataSet
        Dim dt As DataTable
        Dim rw As DataRow
        rptDB = New clsReportDB


        If selected_utility Is Nothing Then
            ' With no bill to load, the fixed 'load column' key is used so the returned DataSet
            ' still carries the util_dtl table and its columns for the grid to bind.
            ds = rptDB.getReportDataSource("Utilities Bill", " and utuuid = 'load column' ", "", Nothing, "")
        ElseIf selected_utility.utuuid = "" Then
            ds = rptDB.getReportDataSource("Utilities Bill", " and utuuid = 'load column' ", "", Nothing, "")
        Else

            ' Single quotes are doubled before the uuid is placed in the SQL literal, so ab'c
            ' becomes 'ab''c' and cannot close the string early.
            ds = rptDB.getReportDataSource("Utilities Bill", " and utuuid = '" & selected_utility.utuuid.Replace("'", "''") & "' ", "", Nothing, "")
            dt = ds.Tables("utilities_entry")
            ' The header is taken from the first row, so the uuid must match at least one stored
            ' bill.
            rw = dt.Rows(0)

            With Me
                .glePaymentAccount.EditValue = rw.Item("paymentglaccuuid")
                .leUtilsVendor.EditValue = rw.Item("glaccuuid").ToString
                .gleUtilType.EditValue = rw.Item("uttype_uuid").ToString
                .txtUtilRefNo.Text = rw.Item("refno").ToString
                .dtpUtilDate.Value = CDate(rw.Item("refdate"))
                .txtUtilDesc.Text = rw.Item("description")

                .cboPaymentStatus.Text = rw.Item("paymentStatus").ToString
                .txtPaymentRemark.Text = rw.Item("paymentRemark").ToString

                ' A payment_date that cannot be converted, such as a null value, falls back to
                ' 1900-01-01 instead of aborting the load.
                Try
                    .dtpPaymentDate.Value = CDate(rw.Item("payment_date"))
                Catch ex As Exception
                    .dtpPaymentDate.Value = CDate("1900-01-01 00:00:00")
                End Try
            End With


            ' Copies the whole stored header into selected_utility so later saves see the loaded
            ' values, not just what the controls show.
            With selected_utility
                .companyid = rw.Item("companyid")
                .branchuuid = rw.Item("branchuuid")
                .utiltype = rw.Item("utiltype")
                .glaccuuid = rw.Item("glaccuuid")
                .GLacc = rw.Item("GLacc")
                .refno = rw.Item("refno")
                .refuuid = rw.Item("refuuid")
                .reftype = rw.Item("reftype")
                .refdate = rw.Item("refdate")
                .uttype_uuid = rw.Item("uttype_uuid")
                .description = rw.Item("description")
                .totalamount = rw.Item("totalamount")
                .tax_rate = rw.Item("tax_rate")
                .tax_type = rw.Item("tax_type")
                .insertby = rw.Item("insertby")
                .inserton = rw.Item("inserton")
                .updateon = rw.Item("updateon")
                .parent_utuuid = rw.Item("parent_utuuid")
                .parent_utno = rw.Item("parent_utno")
                .offline = rw.Item("offline")
                .paymentStatus = rw.Item("paymentStatus")
                .paymentRemark = rw.Item("paymentRemark")
                .paymentGLacc = rw.Item("paymentGLacc")
                .paymentglaccuuid = rw.Item("paymentglaccuuid")
                Try
                    .paymentDate = CDate(rw.Item("payment_date"))
                Catch ex As Exception
                    .paymentDate = CDate("1900-01-01 00:00:00")
                End Try
            End With

        End If

        ' The grid keeps the whole DataSet as its source; btnInsert, getUT and both save handlers
        ' cast DataSource back to a DataSet and look up util_dtl, so it must stay bound this way.
        With Me.gcUtilDtl
            .DataSource = ds
            .DataMember = "util_dtl"
        End With
        ' Columns exist only after binding, so the layout step must follow the DataSource
        ' assignment.
        Call layoutUtilDtl()
    End Sub

    ''' <summary>
    ''' Hides every detail column, then shows and captions only the ones listed below; field names
    ''' not listed stay hidden.
    ''' </summary>
    Private Sub layoutUtilDtl()
        Dim col As DevExpress.XtraGrid.Columns.GridColumn, dt As DataTable
        Dim gverr As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, rptDB As clsReportDB
        Dim lookCol As DevExpress.XtraEditors.Controls.LookUpColumnInfo

        ' Suspending layout keeps the grid from redrawing once for each column change.
        gcUtilDtl.SuspendLayout()
        With gvUtilDtl
            For Each col In .Columns
                col.Visible = False
                Select Case col.FieldName
                    Case "GLacc"
                        col.Caption = "Account Code"
                        col.Visible = False

                    ' This cell stores the account uuid but shows the account code through a
                    ' lookup editor built from the "Account Code" report source.
                    Case "glaccuuid"
                        col.Caption = "Item Code"
                        col.Visible = True

                        gverr = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                        rptDB = New clsReportDB
                        dt = rptDB.getReportDataSource("Account Code", "", "", Nothing, "")

                        With gverr
                            .DataSource = Nothing
                            .DataSource = dt
                            .DisplayMember = "GLacc"
                            .ValueMember = "glaccuuid"

                            ' ForceInitialize runs before PopulateColumns so the lookup columns
                            ' are created from the newly assigned table.
                            .ForceInitialize()
                            .PopulateColumns()
                            .PopupWidth = 550
                            .NullText = ""
                        End With

                        ' The dropdown shows only the account code, sorted ascending, and its
                        ' description.
                        For Each lookCol In gverr.Columns
                            lookCol.Visible = False

                            Select Case lookCol.FieldName
                                Case "GLacc"
                                    lookCol.Visible = True
                                    lookCol.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                                Case "accdesc"
                                    lookCol.Visible = True
                            End Select
                        Next

                        col.ColumnEdit = gverr

                    Case "accdesc"
                        col.Caption = "Desc"
                        col.Visible = True

                    Case "refdate"
                        col.Caption = "Date"
                        col.Visible = True

                    Case "refno"
                        col.Caption = "Ref. No"
                        col.Visible = False

                    Case "refno2"
                        col.Caption = "Ref. No 2"
                        col.Visible = False

                    Case "journaltype"
                        col.Caption = "Type"
                        col.Visible = False

                    Case "description"
                        col.Caption = "Description"
                        col.Visible = True

                    ' The footer sums the debit column to two decimals; rows of 12.5 and 7.25 show
                    ' 19.75.
                    Case "dr"
                        col.Caption = "Debit"
                        col.Visible = True
                        col.Summary.Clear()
                        col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "dr", "{0:n2}")

                    ' The credit column is hidden but still summed; btnInsert never fills it.
                    Case "cr"
                        col.Caption = "Credit"
                        col.Visible = False
                        col.Summary.Clear()
                        col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "cr", "{0:n2}")

                    ' Tax is summed the same way; getUT stores this total as the bill's tax_rate.
                    Case "gltaxvalue"
                        col.Caption = "Tax"
                        col.Summary.Clear()
                        col.Summary.Add(DevExpress.Data.SummaryItemType.Sum, "gltaxvalue", "{0:n2}")
                        col.Visible = True

                    Case "taxcode"
                        col.Caption = "Tax Code"
                        col.Visible = True

                    Case "balance"
                        col.Caption = "Balance"
                        col.Visible = True
                End Select
            Next
        End With
        gcUtilDtl.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Builds one util_dtl row from the selected account and the entry fields and appends it to the
    ''' table bound to the grid.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        ' With no account selected, nothing is added.
        If leacccode.EditValue = "" Then Exit Sub
        Dim dv As DataRowView
        Dim ds As DataSet
        Dim dt As DataTable
        Dim rw As DataRow
        ds = gcUtilDtl.DataSource
        dt = ds.Tables("util_dtl")
        rw = dt.NewRow

        dv = leacccode.GetSelectedDataRow
        ' Each row gets a fresh GUID as its ledger key; Save As New looks this key up to decide
        ' between updating and inserting the entry.
        rw.Item("gluuid") = Guid.NewGuid.ToString
        rw.Item("GLacc") = dv.Item("GLacc").ToString
        rw.Item("glaccuuid") = dv.Item("glaccuuid")
        rw.Item("accdesc") = dv.Item("accdesc")
        ' The date is stored as yyyy-MM-dd text.
        rw.Item("refdate") = Me.dtpUtilDate.Value.ToString("yyyy-MM-dd")
        rw.Item("description") = Me.txtDescription.Text
        ' Val reads only the leading number, so "12.5abc" gives 12.5 and blank text gives 0.
        rw.Item("dr") = Val(Me.txtDr.Text).ToString
        rw.Item("gltaxvalue") = Val(Me.txtTax.Text)

        Dim tax As DataRowView
        tax = gleTaxCode.GetSelectedDataRow
        ' A tax code is copied when one is selected; with none selected and tax above zero, the
        ' user is warned and the new row is dropped before it reaches the table.
        If Not tax Is Nothing Then
            rw.Item("taxcode") = tax.Item("taxcode").ToString()
            rw.Item("taxcodeuuid") = tax.Item("taxcodeuuid").ToString()
        ElseIf tax Is Nothing And Val(Me.txtTax.Text) > 0 Then
            MsgBox("Please select a tax code")
            Exit Sub
        End If

        ' Adding to the bound table makes the row appear in the grid and count toward the totals.
        dt.Rows.Add(rw)

    End Sub


    ''' <summary>
    ''' Builds the bill header from the controls and the non-deleted detail rows; with an empty
    ''' detail table it shows a warning and returns Nothing.
    ''' </summary>
    Private Function getUT() As JalveRio.clsUtilitiesBill.util
        Dim ds As DataSet, dt As DataTable, rw As DataRow, dvRow As DataRowView, totalAmount As Double, sriUtCls As clsUtilitiesBill, gr2 As DataRowView, totalTax As Double, utCls As clsUtilitiesBill.util
        Dim grnuuid As String
        ds = gcUtilDtl.DataSource
        dt = ds.Tables("util_dtl")
        If dt.Rows.Count = 0 Then
            MsgBox("Please enter utilities detail")
            Exit Function
        Else
            Dim totaldr As Double
            For Each rw In dt.Rows
                ' Rows marked deleted are skipped because their values can no longer be read; rows
                ' of 100 and 50 give a total of 150.
                If Not rw.RowState = DataRowState.Deleted Then totaldr = totaldr + rw.Item("dr")
            Next

            Dim totalgltax As Double
            For Each rw In dt.Rows
                If Not rw.RowState = DataRowState.Deleted Then totalgltax = totalgltax + rw.Item("gltaxvalue")
            Next

            sriUtCls = New clsUtilitiesBill
            ' The vendor's account code and uuid come from the selected vendor row; GLacc and
            ' glaccuuid are read from it directly.
            dvRow = leUtilsVendor.GetSelectedDataRow

            utCls = New clsUtilitiesBill.util
            With utCls
                .utuuid = ""
                ' Reusing the loaded utuuid makes saveUt treat this as the same bill; an empty one
                ' marks a new bill.
                If Not selected_utility.utuuid = "" Then .utuuid = selected_utility.utuuid
                ' Windows line breaks are reduced to bare line feeds before storage.
                .description = txtUtilDesc.Text.Replace(vbCrLf, vbLf)
                .refno = txtUtilRefNo.Text
                .refdate = dtpUtilDate.Value
                .branchuuid = WELSALIX3x.currentBranchUUID
                .GLacc = dvRow.Item("GLacc")
                .glaccuuid = dvRow.Item("glaccuuid")
                ' tax_rate carries the summed tax amount of the rows, not a percentage.
                .tax_rate = totalgltax
                .tax_type = ""
                ' Both timestamps are set to the current time on every save.
                .updateon = Now
                .inserton = Now
                .insertby = WELSALIX3x.currentAdminID
                .totalamount = totaldr
                .uttype_uuid = gleUtilType.EditValue
                .utiltype = gleUtilType.Text
                .paymentStatus = cboPaymentStatus.Text
                .paymentglaccuuid = glePaymentAccount.EditValue
                .paymentGLacc = glePaymentAccount.Text
                .paymentRemark = txtPaymentRemark.Text
                .imagepath = txtImgPath.Text
                .paymentDate = dtpPaymentDate.Value

            End With

            Return utCls

        End If
    End Function
    ''' <summary>
    ''' Saves the form as a new bill, then posts a credit to the vendor account for the debit total,
    ''' for a paid bill the matching payment entries, and one ledger entry per detail row.
    ''' </summary>
    Private Sub SaveAsNewJournalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsNewJournalToolStripMenuItem.Click
        Dim ds As DataSet, dt As DataTable, rw As DataRow, dvRow As DataRowView, totalAmount As Double, utCls As clsUtilitiesBill.util, utClass As clsUtilitiesBill, totalTax As Double, gr2 As DataRowView
        Dim welsalixDB As clsAccounting, grnHdr As clsAccounting.generalledger
        ds = gcUtilDtl.DataSource
        dt = ds.Tables("util_dtl")
        If dt.Rows.Count = 0 Then
            MsgBox("Please enter utilities detail")
            Exit Sub
        End If

        ' Stops here when no vendor is chosen, since getUT reads the vendor row directly.
        dvRow = leUtilsVendor.GetSelectedDataRow
        If dvRow Is Nothing Then
            MsgBox("Please select a vendor")
            Exit Sub
        End If

        For Each rw In dt.Rows
            totalAmount = totalAmount + rw.Item("dr")
        Next

        For Each rw In dt.Rows
            totalTax = totalTax + rw.Item("gltaxvalue")
        Next

        utCls = getUT()

        'save utilities bill
        Dim utilClass As New clsUtilitiesBill
        ' The bill object returned by saveUt supplies the utuuid used as refuuid on every ledger
        ' entry below.
        utCls = utilClass.saveUt(utCls)

        welsalixDB = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        Dim totalcr As Double
        ' The header entry credits the vendor account with the detail total; lines of 100 and 50
        ' give a credit of 150.
        grnHdr = New clsAccounting.generalledger
        With grnHdr
            .gluuid = ""
            .glaccuuid = utCls.glaccuuid
            .refdate = utCls.refdate
            .refno = utCls.refno
            .refuuid = utCls.utuuid
            .journaltype = "Utils"
            .description = utCls.description
            .dr = 0
            .cr = totalAmount
            clsAccounting.setGeneralLedger(grnHdr)
        End With

        ' When paid, the same header object has its debit and credit swapped and is posted again
        ' at the payment date, then the payment account is credited; a 150 bill adds a 150 vendor
        ' debit and a 150 payment-account credit.
        If utCls.paymentStatus = "Paid" Then
            Dim tt As Double
            tt = grnHdr.dr
            grnHdr.dr = grnHdr.cr
            grnHdr.cr = tt
            grnHdr.refdate = Me.dtpPaymentDate.Value
            grnHdr.description = utCls.paymentRemark
            clsAccounting.setGeneralLedger(grnHdr)

            Dim grnHdr2 As New clsAccounting.generalledger
            With grnHdr2
                .gluuid = ""
                .glaccuuid = glePaymentAccount.EditValue
                .refdate = Me.dtpPaymentDate.Value
                .refno = utCls.refno
                .refuuid = utCls.utuuid
                .journaltype = "Utils"
                .description = utCls.paymentRemark
                .cr = totalAmount
                clsAccounting.setGeneralLedger(grnHdr2)
            End With
        End If
        ' Each detail row is posted under its own gluuid: an existing ledger entry is updated,
        ' otherwise a new one is added.
        For Each rw In dt.Rows
            Dim grns As New clsAccounting.generalledger, grnCls As clsAccounting.generalledger, taxeach As Double
            With grns
                .gluuid = rw.Item("gluuid")
                .glaccuuid = rw.Item("glaccuuid")
                .refdate = rw.Item("refdate")
                .refno = Me.txtUtilRefNo.Text
                .refuuid = utCls.utuuid
                .journaltype = "Utils"
                .description = rw.Item("description")
                .dr = Val(rw.Item("dr").ToString)
                .cr = Val(rw.Item("cr").ToString)
                .gltaxcodeuuid = rw.Item("taxcodeuuid").ToString
                .gltaxvalue = Val(rw.Item("gltaxvalue").ToString)
                grnCls = welsalixDB.getGeneralLedger(.gluuid)
                ' getGeneralLedger gives an entry whose gluuid is Nothing when no stored entry has
                ' that key.
                If Not grnCls.gluuid Is Nothing Then
                    clsAccounting.updateGeneralLedger(grns)
                Else
                    clsAccounting.setGeneralLedger(grns) 'Add journal item
                End If
            End With
        Next
        MsgBox("New Utilities Bill Saved")
    End Sub

    ''' <summary>
    ''' Updates a loaded bill only, and only after the user confirms; a form with no loaded bill is
    ''' sent to Save As New.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        If selected_utility.utuuid <> "" Then
            Dim msgup As MsgBoxResult
            msgup = MsgBox("Do you want to update this bill?", MsgBoxStyle.YesNo, "Update")
            If msgup = MsgBoxResult.No Then Exit Sub
        Else
            MsgBox("No update found, please save as new bill.")
            Exit Sub
        End If

        Dim ds As DataSet, dt As DataTable, rw As DataRow, dvRow As DataRowView, totalAmount As Double, utCls As clsUtilitiesBill.util, utClass As clsUtilitiesBill, totalTax As Double, gr2 As DataRowView
        Dim welsalixDB As clsAccounting, grnHdr As clsAccounting.generalledger
        ds = gcUtilDtl.DataSource
        dt = ds.Tables("util_dtl")
        If dt.Rows.Count = 0 Then
            MsgBox("Please enter utilities detail")
            Exit Sub
        End If
        For Each rw In dt.Rows
            If Not rw.RowState = DataRowState.Deleted Then totalAmount = totalAmount + rw.Item("dr")
        Next

        For Each rw In dt.Rows
            If Not rw.RowState = DataRowState.Deleted Then totalTax = totalTax + rw.Item("gltaxvalue")
        Next

        utCls = getUT()

        Dim utilClass As New clsUtilitiesBill
        utCls = utilClass.saveUt(utCls)
        welsalixDB = New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
        Dim totalcr As Double
        grnHdr = New clsAccounting.generalledger
        With grnHdr
            .gluuid = selected_utility.gluuid
            .glaccuuid = utCls.glaccuuid
            .refdate = utCls.refdate
            .refno = utCls.refno
            .refuuid = utCls.utuuid
            .journaltype = "Utils"
            .description = utCls.description
            .dr = 0
            .cr = totalAmount
            ' Every ledger entry with this bill's refuuid is deleted, plus the one under
            ' selected_utility.gluuid, before reposting, so repeated saves replace the bill's
            ' entries instead of adding copies.
            welsalixDB.delGeneralLedger_via_refuuid(utCls.utuuid)
            welsalixDB.delGeneralLedger(.gluuid)
            clsAccounting.setGeneralLedger(grnHdr)
        End With

        If utCls.paymentStatus = "Paid" Then
            Dim tt As Double
            tt = grnHdr.dr
            grnHdr.dr = grnHdr.cr
            grnHdr.cr = tt
            grnHdr.refdate = Me.dtpPaymentDate.Value
            grnHdr.description = utCls.paymentRemark
            clsAccounting.setGeneralLedger(grnHdr)

            Dim grnHdr2 As New clsAccounting.generalledger
            With grnHdr2
                .gluuid = ""
                .glaccuuid = glePaymentAccount.EditValue
                .refdate = Me.dtpPaymentDate.Value
                .refno = utCls.refno
                .refuuid = utCls.utuuid
                .journaltype = "Utils"
                .description = utCls.paymentRemark
                .cr = totalAmount
                clsAccounting.setGeneralLedger(grnHdr2)
            End With
        End If

        ' Since the old entries were removed above, every non-deleted row is inserted again rather
        ' than updated.
        For Each rw In dt.Rows
            If Not rw.RowState = DataRowState.Deleted Then
                Dim grns As New clsAccounting.generalledger, grnCls As clsAccounting.generalledger, taxeach As Double
                With grns
                    .gluuid = rw.Item("gluuid")
                    .glaccuuid = rw.Item("glaccuuid")
                    .refdate = rw.Item("refdate")
                    .refno = Me.txtUtilRefNo.Text
                    .refuuid = utCls.utuuid
                    .journaltype = "Utils"
                    .description = rw.Item("description")
                    .dr = Val(rw.Item("dr").ToString)
                    .cr = Val(rw.Item("cr").ToString)
                    .gltaxcodeuuid = rw.Item("taxcodeuuid").ToString
                    .gltaxvalue = Val(rw.Item("gltaxvalue").ToString)
                    clsAccounting.setGeneralLedger(grns)
                End With
            End If
        Next

        MsgBox("Utilities Bill Updated")
    End Sub

    Private Sub btnDeleteUtil_Click(sender As Object, e As EventArgs) Handles btnDeleteUtil.Click

    End Sub
    
    ''' <summary>
    ''' Makes sure the utils image folder exists, lets the camera form save a picture there and
    ''' previews the file it reports.
    ''' </summary>
    Private Sub btnGetCamera_Click(sender As Object, e As EventArgs) Handles btnGetCamera.Click
        Dim p As String = generalImgPath
        p = p + "\utils"
        If Directory.Exists(p) = False Then
            Directory.CreateDirectory(p)
        End If

        frmCamera.savePath = p
        frmCamera.TopMost = WELSALIXAdmin3x.varTopMost
        frmCamera.ShowDialog()

        ' An empty lastSavedFile means no picture was taken, and the preview is left unchanged.
        Me.txtImgPath.Text = frmCamera.lastSavedFile

        If Not Me.txtImgPath.Text = "" Then
            ' Image.FromFile keeps the file open while the image is shown in picItem.
            Me.picItem.Image = Image.FromFile(Me.txtImgPath.Text)
        End If
    End Sub

    ''' <summary>
    ''' Hands the stored path to Process.Start so the system opens it with its default program; any
    ''' failure, such as an empty or missing path, is shown as a message.
    ''' </summary>
    Private Sub btnOpenPicture_Click(sender As Object, e As EventArgs) Handles btnOpenPicture.Click
        Try
            Dim p As New Process()
            p.StartInfo.FileName = txtImgPath.Text
            p.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnGetImg_Click(sender As Object, e As EventArgs) Handles btnGetImg.Click
        Dim p As String = generalImgPath
        p = p + "\utils"
        If Directory.Exists(p) = False Then
            Directory.CreateDirectory(p)
        End If

        Dim ofile As New OpenFileDialog
        ' Both filter entries match .jpg files only.
        ofile.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        If ofile.ShowDialog() = DialogResult.OK Then
            If Not ofile.FileName = "" Then

                Dim newDir As String
                newDir = p + "\" + Now.ToString("yyyyMM")
                If Directory.Exists(newDir) = False Then
                    Directory.CreateDirectory(newDir)
                End If

                Dim val As String
                ' The path returned by copyPhotoToPOS is what gets stored with the bill through
                ' getUT's imagepath.
                val = inventory3x_cls.copyPhotoToPOS(ofile.FileName, 0, newDir)
                Me.txtImgPath.Text = val

                If Not Me.txtImgPath.Text = "" Then
                    Me.picItem.Image = Image.FromFile(Me.txtImgPath.Text)
                End If
            End If
        End If
    End Sub

    Private Sub PrintPaymentSlipToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPaymentSlipToolStripMenuItem.Click
    End Sub
End Class
