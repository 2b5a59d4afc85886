' Runs a customer-facing second window that mirrors the lines of the current sale, with option and
' set components shown as detail rows under each line. It also shows receipt totals, customer
' credit balances and rotating images. populateDT builds three related tables in dsItem, and the
' Load handler binds gv2ndItem to the "posdtl" table before anything else touches the grid. The
' POS form pushes changes through addRow, addSetRow, updateSetRow, update2nddisplayPOS and
' refresh2nddisplay. After each structural change every master row is collapsed and re-expanded so
' the detail views pick up new child rows. Window geometry is saved to My.Settings on close and
' restored on Load, then re-applied by Timer3.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports System.IO
Imports ixlavel
Imports System.ComponentModel

Public Class frm2ndDisplay3x
    ''' <summary>
    ''' Master table, with one row per sale line keyed by cPosDtluuid; both relations use it as the
    ''' parent.
    ''' </summary>
    Public dtItem As New DataTable
    ''' <summary>
    ''' Holds the options parsed from a line's option text, linked to their line through the
    ''' "Options" relation.
    ''' </summary>
    Public dtOption As New DataTable
    ''' <summary>
    ''' Holds set components, linked to their parent line through cParentPosDtluuid and the
    ''' "Set_relation" relation.
    ''' </summary>
    Public dtSet As New DataTable
    ''' <summary>
    ''' The grid binds to this DataSet rather than to dtItem alone, so the relations appear as
    ''' expandable detail levels.
    ''' </summary>
    Public dsItem As New DataSet

    ''' <summary>
    ''' Stays True while layoutPOS configures columns, so the column move and width handlers do not
    ''' save a half-built layout.
    ''' </summary>
    Dim filling As Boolean = False

    ''' <summary>
    ''' Builds the schema of all three tables and their relations; the Load handler runs it once,
    ''' before the grid is bound.
    ''' </summary>
    Private Sub populateDT()

        Dim col_posdetail_uuid As New DataColumn()
        col_posdetail_uuid.ColumnName = "cPosDtluuid"
        col_posdetail_uuid.Caption = "posdtluuid"
        col_posdetail_uuid.DataType = System.Type.GetType("System.String")

        Dim col_item As New DataColumn()
        col_item.ColumnName = "cItem"
        col_item.Caption = "Item"
        col_item.DataType = System.Type.GetType("System.String")

        Dim col_itemDesc As New DataColumn()
        col_itemDesc.ColumnName = "cItemDesc"
        col_itemDesc.Caption = "Description"
        col_itemDesc.DataType = System.Type.GetType("System.String")

        Dim col_disc As New DataColumn()
        col_disc.ColumnName = "cDisc"
        col_disc.Caption = "Disc"
        col_disc.DataType = System.Type.GetType("System.String")

        Dim col_percentage As New DataColumn()
        col_percentage.ColumnName = "cPercentage"
        col_percentage.Caption = "%"
        col_percentage.DataType = System.Type.GetType("System.String")

        Dim col_qty As New DataColumn()
        col_qty.ColumnName = "cQty"
        col_qty.Caption = "Qty"
        col_qty.DataType = System.Type.GetType("System.Double")

        Dim col_amount As New DataColumn()
        col_amount.ColumnName = "cAmt"
        col_amount.Caption = "Amt"
        col_amount.DataType = System.Type.GetType("System.Double")

        Dim col_price As New DataColumn()
        col_price.ColumnName = "cPrice"
        col_price.Caption = "Price"
        col_price.DataType = System.Type.GetType("System.Double")

        ' "posdtl" is also the DataMember set in the Load handler, so both places must change
        ' together.
        dtItem.TableName = "posdtl"
        dtItem.Columns.Add(col_item)
        dtItem.Columns.Add(col_itemDesc)
        dtItem.Columns.Add(col_price)
        dtItem.Columns.Add(col_qty)
        dtItem.Columns.Add(col_disc)
        dtItem.Columns.Add(col_percentage)
        dtItem.Columns.Add(col_amount)
        dtItem.Columns.Add(col_posdetail_uuid)


        Dim cp_item As New DataColumn()
        cp_item.ColumnName = "cpItem"
        cp_item.Caption = "Item"
        cp_item.DataType = System.Type.GetType("System.String")

        Dim cp_itemDesc As New DataColumn()
        cp_itemDesc.ColumnName = "cpItemDesc"
        cp_itemDesc.Caption = "Description"
        cp_itemDesc.DataType = System.Type.GetType("System.String")

        Dim cp_disc As New DataColumn()
        cp_disc.ColumnName = "cpDisc"
        cp_disc.Caption = "Disc"
        cp_disc.DataType = System.Type.GetType("System.String")

        Dim cp_percentage As New DataColumn()
        cp_percentage.ColumnName = "cpPercentage"
        cp_percentage.Caption = "%"
        cp_percentage.DataType = System.Type.GetType("System.String")

        Dim cp_qty As New DataColumn()
        cp_qty.ColumnName = "cpQty"
        cp_qty.Caption = "Qty"
        cp_qty.DataType = System.Type.GetType("System.Double")

        Dim cp_amount As New DataColumn()
        cp_amount.ColumnName = "cpAmt"
        cp_amount.Caption = "Amt"
        cp_amount.DataType = System.Type.GetType("System.Double")

        Dim cp_posdtluuid As New DataColumn()
        cp_posdtluuid.ColumnName = "cpPosDtluuid"
        cp_posdtluuid.Caption = "posdtluuid"
        cp_posdtluuid.DataType = System.Type.GetType("System.String")

        ' Holds the cPosDtluuid of the item row this set component belongs to.
        Dim cp_parent_posdtluuid As New DataColumn()
        cp_parent_posdtluuid.ColumnName = "cParentPosDtluuid"
        cp_parent_posdtluuid.Caption = "parent_posdtluuid"
        cp_parent_posdtluuid.DataType = System.Type.GetType("System.String")


        Dim cpSetOpt As New DataColumn()
        cpSetOpt.ColumnName = "cpSetOpt"
        cpSetOpt.Caption = "Options"
        cpSetOpt.DataType = System.Type.GetType("System.String")


        dtSet.TableName = "posdtlset"
        dtSet.Columns.Add(cp_item)
        dtSet.Columns.Add(cp_itemDesc)
        dtSet.Columns.Add(cp_qty)
        dtSet.Columns.Add(cp_disc)
        dtSet.Columns.Add(cp_percentage)
        dtSet.Columns.Add(cp_amount)
        dtSet.Columns.Add(cp_posdtluuid)
        dtSet.Columns.Add(cp_parent_posdtluuid)
        dtSet.Columns.Add(cpSetOpt)

        Dim col_opt_posdetail_uuid As New DataColumn()
        col_opt_posdetail_uuid.ColumnName = "cOptPosDtluuid"
        col_opt_posdetail_uuid.Caption = "posdtluuid"
        col_opt_posdetail_uuid.DataType = System.Type.GetType("System.String")

        Dim col_option_item As New DataColumn()
        col_option_item.ColumnName = "cOptItem"
        col_option_item.Caption = "Item"
        col_option_item.DataType = System.Type.GetType("System.String")

        Dim col_opt_qty As New DataColumn()
        col_opt_qty.ColumnName = "cOptQty"
        col_opt_qty.Caption = "Qty"
        col_opt_qty.DataType = System.Type.GetType("System.Double")

        Dim col_opt_amount As New DataColumn()
        col_opt_amount.ColumnName = "cOptAmt"
        col_opt_amount.Caption = "Amt"
        col_opt_amount.DataType = System.Type.GetType("System.Double")

        dtOption.TableName = "posOpt"
        dtOption.Columns.Add(col_option_item)
        dtOption.Columns.Add(col_opt_qty)
        dtOption.Columns.Add(col_opt_amount)
        dtOption.Columns.Add(col_opt_posdetail_uuid)

        dsItem.Tables.Add(dtItem)
        dsItem.Tables.Add(dtOption)
        dsItem.Tables.Add(dtSet)

        ' The relation names become the detail LevelName values tested in
        ' gv2ndItem_MasterRowExpanded. These relations create constraints by default, so
        ' cPosDtluuid must be unique in dtItem, and a child row must point at an existing item row
        ' or Rows.Add throws.
        Dim OptionRelation As New DataRelation("Options", col_posdetail_uuid, col_opt_posdetail_uuid)
        Dim SetRelation As New DataRelation("Set_relation", col_posdetail_uuid, cp_parent_posdtluuid)
        dsItem.Relations.Add(OptionRelation)
        dsItem.Relations.Add(SetRelation)
    End Sub

    ''' <summary>
    ''' Sets the default column layout and fonts, then hands the grid to the saved DualScreenItem
    ''' layout, after the defaults so they do not overwrite it.
    ''' </summary>
    Private Sub layoutPOS()
        filling = True

        ' With word wrap on, auto row height plus memo editors on Item and Description let long
        ' text run over several lines.
        If WELSALIXAdmin3x.varDualScreenWordWrap Then gv2ndItem.OptionsView.RowAutoHeight = True
        Dim itemcolEdit As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        Dim descliEdit As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit

        gv2ndItem.OptionsDetail.ShowDetailTabs = False      'remove the 'tab' in master row

        ' Hides every column first, so columns not named in the Select Case, such as cPrice and
        ' cPosDtluuid, stay hidden.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gv2ndItem.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "cQty"
                    col.Caption = "Qty"
                    col.Width = 10
                    col.Visible = True
                Case "cItem"
                    col.Caption = "Item"
                    col.Visible = True
                    If WELSALIXAdmin3x.varDualScreenWordWrap Then col.ColumnEdit = itemcolEdit
                Case "cItemDesc"
                    col.Caption = "Description"
                    col.Visible = False
                    If WELSALIXAdmin3x.varDualScreenWordWrap Then col.ColumnEdit = descliEdit
                Case "cDisc"
                    col.Caption = "Disc"
                    col.Visible = False
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    col.DisplayFormat.FormatString = "n2"
                Case "cPercentage"
                    col.Caption = "%"
                    col.Visible = False
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    col.DisplayFormat.FormatString = "n2"
                Case "cAmt"
                    col.Caption = "Amt"
                    col.Width = 15
                    col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                    col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    col.DisplayFormat.FormatString = "n2"
                    col.Visible = True
            End Select
        Next
        Dim lstloc As New clsLayoutSetting(SettingLoc)
        lstloc.loadSetting(gv2ndItem, clsLayoutSetting.GridName.DualScreenItem)

        ' When the permission is set, no column can be shown or hidden by the user.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) Then
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gv2ndItem.Columns
                col.OptionsColumn.AllowShowHide = False
            Next
        End If

        ' Item rows use the configured font size, while the totals labels below get a fixed 17
        ' point font.
        gv2ndItem.Appearance.Row.Font = New Font("Tahoma", WELSALIXAdmin3x.var2ndScreenFontSize, FontStyle.Regular)

        Dim font As New Font("Tahoma", 17, FontStyle.Regular)
        lblRoundUp.Font = font
        txtRoundUp.Font = font
        lblTendered.Font = font
        txtTendered.Font = font
        lblchange.Font = font
        txtChange.Font = font

        filling = False

    End Sub

    ''' <summary>
    ''' In kiosk mode a click on this window lifts it above the POS form by clearing the POS form's
    ''' TopMost.
    ''' </summary>
    Private Sub frm2ndDisplay_Click(sender As Object, e As EventArgs) Handles Me.Click
        If WELSALIXAdmin3x.varKioskMode = "kiosk" Then
            getPOSfrm().TopMost = False
            Me.TopMost = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the window bounds and state for the next Load and for Timer3, stops the slideshow
    ''' timer and persists the settings.
    ''' </summary>
    Private Sub frm2ndDisplay_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.second_screen_x = Me.Left
        My.Settings.second_screen_y = Me.Top
        My.Settings.second_screen_width = Me.Width
        My.Settings.second_screen_height = Me.Height

        Timer1.Stop()
        WELSALIXAdmin3x.var2ndWindowsState = Me.WindowState
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
    End Sub

    ''' <summary>
    ''' Copies one sale line into dtItem, then turns its option text into option child rows. cPrice
    ''' is not set here; it stays empty until update2nddisplayPOS fills it.
    ''' </summary>
    Public Sub addRow(r_new As DataRow)
        Dim drNew As DataRow = dtItem.NewRow()
        drNew("cQty") = r_new("qty")
        drNew("cItem") = r_new("item")
        drNew("cItemDesc") = r_new("itemDesc")
        drNew("cDisc") = r_new("disc")
        drNew("cPercentage") = r_new("percentage")
        drNew("cAmt") = r_new("amount")

        ' The same uuid becomes the key of the option rows added below, which the Options relation
        ' needs to find their parent.
        Dim posDtlUuid As String = r_new("posdetailuuid")
        drNew("cPosDtluuid") = posDtlUuid
        dtItem.Rows.Add(drNew)

        If r_new("option") IsNot Nothing Then
            Dim options As String = r_new("option").Value
            ' Each comma-separated part that contains "Add:" becomes one option with quantity 1.
            ' For example, "Cheese Add:1.50, Bacon Add:2" yields Cheese at 1.5 and Bacon at 2,
            ' because Val reads the leading number; parts without "Add:" are skipped.
            Dim opts() As String = Split(options, ",")
            For Each opt As String In opts
                Dim opt1() As String = Split(opt, "Add:")
                If opt1.Count > 1 Then
                    Dim drNewOpt As DataRow = dtOption.NewRow
                    drNewOpt("cOptQty") = 1
                    drNewOpt("cOptItem") = opt1(0).Trim
                    drNewOpt("cOptAmt") = Val(opt1(1))
                    drNewOpt("cOptPosDtluuid") = posDtlUuid
                    dtOption.Rows.Add(drNewOpt)
                End If
            Next
        End If
        ' Collapsing and re-expanding every master row rebuilds the detail views so new child rows
        ' show. The loop ends with i equal to the row count, so i - 1 is the last row, which is
        ' then scrolled into view.
        Dim i As Integer = 0
        While gv2ndItem.IsValidRowHandle(i)
            gv2ndItem.CollapseMasterRow(i)
            gv2ndItem.ExpandMasterRow(i)
            i += 1
        End While
        gv2ndItem.MakeRowVisible(i - 1)
        gv2ndItem.Invalidate()
    End Sub

    ''' <summary>
    ''' Adds a set component under an existing line. The parent line must already be in dtItem
    ''' (added through addRow) or the relation constraint rejects the row. The option text is stored
    ''' as-is in cpSetOpt and is not parsed into option rows.
    ''' </summary>
    Public Sub addSetRow(r_new As DataRow)
        Dim drNew As DataRow = dtSet.NewRow()
        drNew("cpQty") = r_new("qty")
        drNew("cpItem") = r_new("item")
        drNew("cpItemDesc") = r_new("itemDesc")
        drNew("cpDisc") = r_new("disc")
        drNew("cpPercentage") = r_new("percentage")
        drNew("cpAmt") = r_new("amount")
        drNew("cParentPosDtluuid") = r_new("parent_dtluuid")
        drNew("cpPosDtluuid") = r_new("posdetailuuid")
        drNew("cpSetOpt") = r_new("option")
        dtSet.Rows.Add(drNew)

        Dim i As Integer = 0
        While gv2ndItem.IsValidRowHandle(i)
            gv2ndItem.CollapseMasterRow(i)
            gv2ndItem.ExpandMasterRow(i)
            i += 1
        End While
        gv2ndItem.MakeRowVisible(i - 1)
        gv2ndItem.Invalidate()
    End Sub

    ''' <summary>
    ''' Finds the set row by uuid with a linear scan, replaces only its option text and stops at the
    ''' first match; when no row matches, nothing changes.
    ''' </summary>
    Public Sub updateSetRow(r As DataRow)
        For i = 0 To dtSet.Rows.Count - 1
            If dtSet(i)("cpPosDtluuid") = r("posdetailuuid") Then
                dtSet(i)("cpSetOpt") = r("option")
                Exit Sub
            End If
        Next
    End Sub

    Public Sub addRow(r_new As DataGridViewRow)
    End Sub

    ''' <summary>
    ''' Runs in this order: restores geometry, sizes the split panels, builds and binds the data,
    ''' sets up the slideshows and colours, then starts Timer3. The whole body is in one Try, so an
    ''' exception shows its message and skips every later step.
    ''' </summary>
    Private Sub frm2ndDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        Try
            Left = My.Settings.second_screen_x
            Top = My.Settings.second_screen_y

            ' Saved sizes under 500 are replaced and written back to the settings. For example, a
            ' saved width of 300 becomes 1024 and a height of 200 becomes 640.
            If My.Settings.second_screen_width < 500 Then My.Settings.second_screen_width = 1024
            If My.Settings.second_screen_height < 500 Then My.Settings.second_screen_height = 640

            Width = My.Settings.second_screen_width
            Height = My.Settings.second_screen_height

            Me.WindowState = WELSALIXAdmin3x.var2ndWindowsState

            ' An image width of 0 collapses the right image panel. Otherwise the splitter leaves
            ' that width for images, for example 1024 - 300 = 724; an out-of-range distance throws
            ' and the default split is kept.
            If WELSALIXAdmin3x.varScreenImageWidth = 0 Then
                SplitContainer1.Panel2Collapsed = True
            Else
                Try
                    SplitContainer1.SplitterDistance = SplitContainer1.Width - WELSALIXAdmin3x.varScreenImageWidth
                Catch ex As Exception
                    'doing nothing
                End Try
            End If

            If WELSALIXAdmin3x.varScreenImageBottomHeight = 0 Then
                ' The height is computed before Panel2 is collapsed, while the panel sizes are
                ' still the old ones. For example, 600 - 400 + 150 = 350.
                Dim slHeight As Integer = SplitContainer2.Height - SplitContainer3.Height + SplitContainer3.Panel2.Height
                SplitContainer3.Panel2Collapsed = True

                Try
                    SplitContainer2.SplitterDistance = slHeight
                Catch ex As Exception
                End Try
            Else

                ' Leaves room for the top panel plus the configured bottom image height. For
                ' example, 600 - (200 + 120) = 280.
                Dim slHeight As Integer = SplitContainer2.Height - (SplitContainer3.Panel1.Height + WELSALIXAdmin3x.varScreenImageBottomHeight)
                Try
                    SplitContainer2.SplitterDistance = slHeight
                Catch ex As Exception
                End Try
            End If

            ' populateDT must run before binding so "posdtl" exists, and layoutPOS runs after
            ' binding so its column loop has the bound columns to work on.
            populateDT()
            gc2ndItem.DataSource = dsItem
            gc2ndItem.DataMember = "posdtl"
            layoutPOS()

            ' The setting may name a single file, which is skipped if it is a .wmv, or a folder.
            ' In a folder every file is tried, files that fail to load as images are skipped, and
            ' the timer starts only when at least two images loaded.
            If WELSALIXAdmin3x.varScreenImage <> "" Then
                If File.Exists(WELSALIXAdmin3x.varScreenImage) Then
                    If Not WELSALIXAdmin3x.varScreenImage.EndsWith(".wmv") Then
                        ImageSlider1.Images.Add(Image.FromFile(WELSALIXAdmin3x.varScreenImage))
                    End If
                ElseIf Directory.Exists(WELSALIXAdmin3x.varScreenImage) Then
                    Dim imgFiles() As String = GetFilesRecursive(WELSALIXAdmin3x.varScreenImage).ToArray
                    Dim counter As Integer = 0

                    For i As Integer = 0 To imgFiles.Length - 1
                        Try
                            ImageSlider1.Images.Add(Image.FromFile(imgFiles(i)))
                            counter += 1
                        Catch ex As Exception
                            'do nothing
                        End Try
                    Next
                    If counter > 1 Then
                        Timer1.Enabled = True
                        Timer1.Start()
                    End If
                End If
            End If

            ' Uses the same file-or-folder rule as the upper slider, driving ImageSlider2 with
            ' Timer2.
            If WELSALIXAdmin3x.varScreenImageBottom <> "" Then
                If File.Exists(WELSALIXAdmin3x.varScreenImageBottom) Then
                    Dim pic As Image = Image.FromFile(WELSALIXAdmin3x.varScreenImageBottom)
                    ImageSlider2.Images.Add(Image.FromFile(WELSALIXAdmin3x.varScreenImageBottom))
                ElseIf Directory.Exists(WELSALIXAdmin3x.varScreenImageBottom) Then
                    Dim imgFiles() As String = GetFilesRecursive(WELSALIXAdmin3x.varScreenImageBottom).ToArray
                    Dim counter As Integer = 0

                    For i As Integer = 0 To imgFiles.Length - 1
                        Try
                            ImageSlider2.Images.Add(Image.FromFile(imgFiles(i)))
                            counter += 1
                        Catch ex As Exception
                            'do nothing
                        End Try
                    Next
                    If counter > 1 Then
                        Timer2.Enabled = True
                        Timer2.Start()
                    End If
                End If
            End If

            ' The grid only displays lines; all edits happen on the POS form.
            gv2ndItem.OptionsBehavior.Editable = False

            ' The setting is converted to an ARGB integer. The same colour goes on every row
            ' state, so selected and focused rows look like the others.
            If WELSALIXAdmin3x.varItemBgColor IsNot "" Then
                Dim color As System.Drawing.Color = System.Drawing.Color.FromArgb(WELSALIXAdmin3x.varItemBgColor)
                gv2ndItem.Appearance.Empty.BackColor = color
                gv2ndItem.Appearance.OddRow.BackColor = color
                gv2ndItem.Appearance.EvenRow.BackColor = color
                gv2ndItem.Appearance.SelectedRow.BackColor = color
                gv2ndItem.Appearance.FocusedRow.BackColor = color
                gv2ndItem.Appearance.FocusedCell.BackColor = color

                gv2ndItem.OptionsView.EnableAppearanceOddRow = True
                gv2ndItem.OptionsView.EnableAppearanceEvenRow = True
            End If

            ' Applies the configured text colour to normal, selected and focused rows alike.
            If WELSALIXAdmin3x.varItemTextColor IsNot "" Then
                Dim color As System.Drawing.Color = System.Drawing.Color.FromArgb(WELSALIXAdmin3x.varItemTextColor)
                gv2ndItem.Appearance.SelectedRow.ForeColor = color
                gv2ndItem.Appearance.FocusedRow.ForeColor = color
                gv2ndItem.Appearance.FocusedCell.ForeColor = color

                gv2ndItem.Appearance.OddRow.ForeColor = color
                gv2ndItem.Appearance.EvenRow.ForeColor = color

                gv2ndItem.OptionsView.EnableAppearanceOddRow = True
                gv2ndItem.OptionsView.EnableAppearanceEvenRow = True
            End If
            ' Starts Timer3, which re-applies the saved position after the form has been shown.
            Timer3.Enabled = True
            Timer3.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the receipt number, customer and totals from the POS form. The customer name shows
    ''' only when both its value and its text are non-empty. Credit labels are stacked from y = 71
    ''' in 20 pixel steps, only for the enabled kinds; for example, with prepaid off and internal
    ''' and redeem on, they sit at 71 and 91. Any exception ends the update silently, and the
    ''' function always returns True.
    ''' </summary>
    Public Function refresh2nddisplay()
        If WELSALIXAdmin3x.varDualScreen Then
            Try
                txtReceiptNo.Text = getPOSfrm().txtReceiptNo.Text
                txtCust.Text = If(getPOSfrm().leContacts.EditValue <> "" And getPOSfrm().leContacts.Text <> "", getPOSfrm().leContacts.Text, "")
                txtRoundUp.Text = frmPOS25x.posReceipt.roundUp.ToString("0.00")
                txtTendered.Text = frmPOS25x.posReceipt.tendered.ToString("0.00")
                txtChange.Text = frmPOS25x.posReceipt.change.ToString("0.00")
                If frmPOS25x.posReceipt.customeruuid <> "" Then
                    Dim start As Integer = 71
                    If WELSALIXAdmin3x.varDualScreenPrepaid Then
                        lblPrepaidCredit.Location = New Point(25, start)
                        start = start + 20
                        lblPrepaidCredit.Visible = True
                        ' Each enabled balance creates its own Contacts instance and looks up the
                        ' customer's balance through it.
                        Dim c As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                        lblPrepaidCredit.Text = "Prepaid Credit: " & c.getMemberCreditBalance(frmPOS25x.posReceipt.customeruuid)
                    End If
                    If WELSALIXAdmin3x.varDualScreenInternal Then
                        lblInternalCredit.Location = New Point(25, start)
                        start = start + 20
                        lblInternalCredit.Visible = True
                        Dim c As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                        lblInternalCredit.Text = "Internal Credit: " & c.getCompanyCreditBalance(frmPOS25x.posReceipt.customeruuid)
                    End If
                    If WELSALIXAdmin3x.varDualScreenRedeem Then
                        lblRedeemCredit.Location = New Point(25, start)
                        start = start + 20
                        lblRedeemCredit.Visible = True
                        Dim c As New ixlavel.Contacts(WELSALIX3x, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc)
                        lblRedeemCredit.Text = "Redeem Credit: " & c.getMemberRedeemBalance(frmPOS25x.posReceipt.customeruuid)
                    End If
                Else
                    lblPrepaidCredit.Visible = False
                    lblInternalCredit.Visible = False
                    lblRedeemCredit.Visible = False
                End If
            Catch ex As Exception
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Removes every option row of one line so update2nddisplayPOS can rebuild them from the
    ''' current option text.
    ''' </summary>
    Private Sub delOptRow(cPosDtluuid As String)
        Dim rows() As DataRow
        rows = dtOption.Select("cOptPosDtluuid = '" + cPosDtluuid + "'")

        For Each r As DataRow In rows
            r.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Refreshes one item row and its options from the POS grid. It uses rowModifiedIdx when given,
    ''' otherwise the POS grid's focused row. The same index addresses both dtItem and the POS grid,
    ''' so the order of dtItem rows must match the POS grid's row handles. Failures such as a
    ''' missing row are swallowed.
    ''' </summary>
    Public Function update2nddisplayPOS(Optional rowModifiedIdx As Integer = -1)
        If WELSALIXAdmin3x.varDualScreen Then
            Try
                Dim iRow As Integer
                If rowModifiedIdx > -1 Then
                    iRow = rowModifiedIdx
                Else
                    iRow = frmPOS25x.gvPOS.FocusedRowHandle
                End If

                Dim drItem As DataRow = dtItem.Rows(iRow)
                Dim cPosdtluuid As String = drItem("cPosDtluuid")
                ' Old options are deleted first, so options removed on the POS form disappear here
                ' too.
                delOptRow(cPosdtluuid)

                Dim posDtlUuid As String = drItem("cPosDtluuid")

                Dim dr As DataRow = frmPOS25x.gvPOS.GetDataRow(iRow)

                ' The uuid is written back unchanged, which keeps the existing option and set
                ' children attached to this line.
                drItem("cPosDtluuid") = posDtlUuid
                drItem("cPrice") = dr("price")
                drItem("cQty") = dr("qty")
                drItem("cItem") = dr("item")
                drItem("cItemDesc") = dr("itemDesc")
                drItem("cAmt") = dr("amount")
                drItem("cDisc") = dr("disc")
                drItem("cPercentage") = dr("percentage")

                ' An empty option text skips parsing, so the line is left with no options after
                ' the delete above.
                Dim options As String = dr("option")
                If options <> "" Then

                    Dim optArr() As String = Split(options, ",")
                    For Each opt As String In optArr
                        Dim opt1() As String = Split(opt, "Add:")
                        If opt1.Count > 1 Then
                            Dim drNewOpt As DataRow = dtOption.NewRow
                            drNewOpt("cOptQty") = 1
                            drNewOpt("cOptItem") = opt1(0).Trim
                            drNewOpt("cOptAmt") = Val(opt1(1))
                            drNewOpt("cOptPosDtluuid") = posDtlUuid
                            dtOption.Rows.Add(drNewOpt)
                        End If
                    Next
                End If

                ' Re-expands every master row and scrolls to the last one, as addRow does.
                Dim i As Integer = 0
                While gv2ndItem.IsValidRowHandle(i)
                    gv2ndItem.CollapseMasterRow(i)
                    gv2ndItem.ExpandMasterRow(i)
                    i += 1
                End While
                gv2ndItem.MakeRowVisible(i - 1)
                gv2ndItem.Invalidate()
            Catch ex As Exception

            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shows 1-based line numbers in the row indicator, so handle 0 displays as 1; negative handles
    ''' keep their default text.
    ''' </summary>
    Private Sub gv2ndItem_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs) Handles gv2ndItem.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Saves the layout under id 4 when the user moves a column, but not while layoutPOS is still
    ''' setting columns up.
    ''' </summary>
    Private Sub gvContact_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gv2ndItem.ColumnPositionChanged
        If filling Then Exit Sub
        Dim clsLayout As New clsLayoutSetting(SettingLoc)
        clsLayout.saveLayout(gv2ndItem, 4)
    End Sub

    ''' <summary>
    ''' Saves the layout under the same id when a column is resized, with the same guard.
    ''' </summary>
    Private Sub gvContact_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gv2ndItem.ColumnWidthChanged
        If filling Then Exit Sub
        Dim clsLayout As New clsLayoutSetting(SettingLoc)
        clsLayout.saveLayout(gv2ndItem, 4)
    End Sub

    ''' <summary>
    ''' Runs on every expansion, including the forced ones after each change, and formats the new
    ''' detail view according to which relation it shows.
    ''' </summary>
    Private Sub gv2ndItem_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles gv2ndItem.MasterRowExpanded
        Dim view As GridView = CType(sender, GridView)
        Dim detailView As GridView = CType(view.GetDetailView(e.RowHandle, e.RelationIndex), GridView)
        detailView.OptionsView.ShowViewCaption = False

        ' Set components show quantity, item and option text; the uuid columns and price details
        ' are hidden.
        If detailView.LevelName = "Set_relation" Then
            detailView.Columns("cpQty").MaxWidth = 50
            detailView.Columns("cpItemDesc").Visible = False
            detailView.Columns("cpDisc").Visible = False
            detailView.Columns("cpPercentage").Visible = False
            detailView.Columns("cParentPosDtluuid").Visible = False
            detailView.Columns("cpPosDtluuid").Visible = False
            detailView.Columns("cpAmt").MaxWidth = 80
            detailView.Columns("cpAmt").Visible = False

            detailView.Columns("cpAmt").DisplayFormat.FormatType = FormatType.Numeric
            detailView.Columns("cpAmt").DisplayFormat.FormatString = "n2"
            detailView.Columns("cpAmt").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far

        ElseIf detailView.LevelName = "Options" Then
            detailView.Columns("cOptQty").MaxWidth = 50
            detailView.Columns("cOptPosDtluuid").Visible = False
            detailView.Columns("cOptAmt").MaxWidth = 80

            detailView.Columns("cOptAmt").DisplayFormat.FormatType = FormatType.Numeric
            detailView.Columns("cOptAmt").DisplayFormat.FormatString = "n2"
            detailView.Columns("cOptAmt").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
        End If
    End Sub

    ''' <summary>
    ''' Keeps the lower area 200 pixels high on every resize, replacing the split set in Load. For
    ''' example, a height of 640 puts the splitter at 440; invalid distances on small windows are
    ''' ignored.
    ''' </summary>
    Private Sub frm2ndDisplay3x_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            SplitContainer2.SplitterDistance = SplitContainer2.Height - 200
        Catch ex As Exception
            'do nth
        End Try
    End Sub

    ''' <summary>
    ''' Advances the upper slideshow; this timer runs only when two or more images loaded.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ImageSlider1.SlideNext()
    End Sub

    ''' <summary>
    ''' Advances the bottom slideshow under the same two-image rule.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ImageSlider2.SlideNext()
    End Sub

    ''' <summary>
    ''' Counts how many times Timer3 has re-applied the saved position, capped at three tries.
    ''' </summary>
    Dim timer3Limit As Integer = 0
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' When the window's X differs from the saved X, the saved position, state and splits are
        ' re-applied, for up to three ticks. Only X is compared. Once X matches or the tries run
        ' out, the timer stops.
        If Not Me.Location.X = My.Settings.second_screen_x And timer3Limit < 3 Then
            Me.Location = New Point(My.Settings.second_screen_x, My.Settings.second_screen_y)

            Me.WindowState = WELSALIXAdmin3x.var2ndWindowsState

            If WELSALIXAdmin3x.varScreenImageWidth = 0 Then
                SplitContainer1.Panel2Collapsed = True
            Else
                Try
                    SplitContainer1.SplitterDistance = SplitContainer1.Width - WELSALIXAdmin3x.varScreenImageWidth
                Catch ex As Exception
                    'doing nothing
                End Try
            End If

            If WELSALIXAdmin3x.varScreenImageBottomHeight = 0 Then
                Dim slHeight As Integer = SplitContainer2.Height - SplitContainer3.Height + SplitContainer3.Panel2.Height
                SplitContainer3.Panel2Collapsed = True

                Try
                    SplitContainer2.SplitterDistance = slHeight
                Catch ex As Exception
                End Try
            Else

                Dim slHeight As Integer = SplitContainer2.Height - (SplitContainer3.Panel1.Height + WELSALIXAdmin3x.varScreenImageBottomHeight)
                Try
                    SplitContainer2.SplitterDistance = slHeight
                Catch ex As Exception
                End Try
            End If
            timer3Limit += 1
        Else
            ' The borderless maximized mode is applied only after positioning, so the window
            ' maximizes on the screen it was moved to.
            If WELSALIXAdmin3x.varDualScreenRemoveBorders Then
                Me.ControlBox = False
                Me.FormBorderStyle = FormBorderStyle.None
                Me.WindowState = FormWindowState.Maximized
            End If
            Timer3.Stop()
        End If
    End Sub
End Class
