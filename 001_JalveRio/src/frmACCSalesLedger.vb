' Loads and saves the sales-ledger settings: how new accounts are numbered, the default GL
' accounts, the output-tax defaults and the forex gain/loss account. On load the account-type
' combos are filled through clsAccounting and one account table is bound to every GL lookup.
' populateDefaultData then reads the saved values from config parameters and WELSALIXAdmin3x
' variables into the controls. Each group's account type must be selected before its parent,
' because the type's SelectedIndexChanged handler refills the parent list. Save writes the
' controls back the same way, updates the currencies table and then calls saveSetting_Adhoc after
' the admin variables are assigned.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Public Class frmACCSalesLedger

    ''' <summary>
    ''' Built once from the server settings held on WELSALIXAdmin3x. Load, populateDefaultData and
    ''' the four type-changed handlers all use it to fill combos, so it must exist before any of
    ''' those handlers can fire.
    ''' </summary>
    Dim acc_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
    ''' <summary>
    ''' All type combos, GL lookups and the tax-code list are filled before populateDefaultData
    ''' runs. Selecting a saved value by SelectedValue or EditValue only takes effect when that
    ''' value already exists in the bound list.
    ''' </summary>
    Private Sub frmACCSalesLedger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' These five combos get the same account-type list, so the same type value can be stored
        ' for any of the numbering groups.
        With acc_cls
            .populateAccountType(Me.cboAccountType)
            .populateAccountType(Me.cboCOGAccType)
            .populateAccountType(Me.cboItemSLAccType)
            .populateAccountType(Me.cboVendorAccType)
            .populateAccountType(Me.cboDefaultAccType)
        End With

        Dim clsR As New clsReportDB()
        ' One table is fetched and shared by every GL lookup below, so each editor lists the same
        ' accounts. Any change to T is seen by all of them.
        Dim T As DataTable = clsR.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        ' The added row holds no values. It gives each lookup an empty entry, which shows as blank
        ' because NullText is set to "".
        Dim Row As DataRow = T.NewRow
        T.Rows.Add(Row)
        With Me.leDefSalesGL
            ' Setting the source to Nothing before T makes the editor rebind even if it already
            ' held a source.
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            ' The user sees the GLacc code, but EditValue holds glaccuuid. The saved settings read
            ' and written by this form are therefore account uuids, not codes.
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            ' Contains filtering with an immediate popup lets the user type part of a code or
            ' description and see the matching accounts straight away.
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            ' Creates a popup column for every field of T. The loop below hides all of them except
            ' the two that are wanted.
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            ' Text that matches no row is accepted as the new EditValue, so this lookup can end up
            ' holding typed text rather than a uuid from the table.
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        ' Hides every column, then shows only GLacc, sorted ascending, and accdesc. Fields added
        ' to the report later stay hidden unless they are named here.
        For Each col As GridColumn In CType(Me.leDefSalesGL.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridLookUpEdit1View.RefreshData()
        Me.GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        Me.GridLookUpEdit1View.OptionsView.RowAutoHeight = True
        ' Selects the stored sales GL uuid. This happens before populateDefaultData fills the SL
        ' prefix and running code, so the clearing done by leDefSalesGL_EditValueChanged cannot
        ' wipe those loaded values.
        Me.leDefSalesGL.EditValue = WELSALIXAdmin3x.varDefSalesGL

        ' This editor is a plain lookup rather than a grid lookup, so it uses Columns and
        ' PopupWidth. It has no contains filter and no typed-value acceptance, so only rows of T
        ' can be chosen.
        With Me.leDefItemCOGGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            ' ForceInitialize comes before PopulateColumns so the columns are built from the newly
            ' bound T.
            .Properties.ForceInitialize()
            .Properties.PopulateColumns()
            .Properties.PopupWidth = 550
            .Properties.NullText = ""
        End With
        ' Uses the same visibility rule as the grid lookups, but applied to LookUpColumnInfo
        ' entries.
        For Each col As LookUpColumnInfo In Me.leDefItemCOGGL.Properties.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        ' Set before populateDefaultData writes the COG prefix and running number, so the clearing
        ' handler does not erase them during load.
        Me.leDefItemCOGGL.EditValue = WELSALIXAdmin3x.varDefItemCOGGL

        With Me.leDefReceiptCustGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leDefReceiptCustGL.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView2.RefreshData()
        Me.GridView2.OptionsView.ShowAutoFilterRow = True
        Me.GridView2.OptionsView.RowAutoHeight = True
        Me.leDefReceiptCustGL.EditValue = WELSALIXAdmin3x.varDefReceiptCustGL

        With Me.leDefReceiptDiscGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leDefReceiptDiscGL.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView3.RefreshData()
        Me.GridView3.OptionsView.ShowAutoFilterRow = True
        Me.GridView3.OptionsView.RowAutoHeight = True
        Me.leDefReceiptDiscGL.EditValue = WELSALIXAdmin3x.varDefReceiptDiscGL

        With Me.leDefReceiptPettyGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leDefReceiptPettyGL.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView4.RefreshData()
        Me.GridView4.OptionsView.ShowAutoFilterRow = True
        Me.GridView4.OptionsView.RowAutoHeight = True
        ' This default is read from the POS_CR_GLUUID config parameter rather than from an admin
        ' variable. Save writes it back to the same key.
        Me.leDefReceiptPettyGL.EditValue = WELSALIX3x.getConfigPara("POS_CR_GLUUID")

        With Me.leDefReceiptOtherGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leDefReceiptOtherGL.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView13.RefreshData()
        Me.GridView13.OptionsView.ShowAutoFilterRow = True
        Me.GridView13.OptionsView.RowAutoHeight = True
        ' Loaded from the POS_OTHER_CR_GLUUID config parameter.
        Me.leDefReceiptOtherGL.EditValue = WELSALIX3x.getConfigPara("POS_OTHER_CR_GLUUID")


        With Me.leOpenStock
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leOpenStock.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView5.RefreshData()
        Me.GridView5.OptionsView.ShowAutoFilterRow = True
        Me.GridView5.OptionsView.RowAutoHeight = True
        ' The opening-stock account uuid is read from config. Save writes it with
        ' EditValue.ToString.
        Me.leOpenStock.EditValue = WELSALIX3x.getConfigPara("OPEN_STOCK_UUID")

        With Me.leCloseStock
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leCloseStock.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView6.RefreshData()
        Me.GridView6.OptionsView.ShowAutoFilterRow = True
        Me.GridView6.OptionsView.RowAutoHeight = True
        ' Closing-stock account uuid, read from the CLOSE_STOCK_UUID config key.
        Me.leCloseStock.EditValue = WELSALIX3x.getConfigPara("CLOSE_STOCK_UUID")

        With Me.leBalanceStock
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leBalanceStock.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView7.RefreshData()
        Me.GridView7.OptionsView.ShowAutoFilterRow = True
        Me.GridView7.OptionsView.RowAutoHeight = True
        ' Balance-stock account uuid, read from the BALANCE_STOCK_UUID config key.
        Me.leBalanceStock.EditValue = WELSALIX3x.getConfigPara("BALANCE_STOCK_UUID")

        With Me.leDefItemSalesGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leDefItemSalesGL.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView1.RefreshData()
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.RowAutoHeight = True
        ' Set before populateDefaultData fills the item SL prefix and running code, for the same
        ' reason as the other defaults with clearing handlers.
        Me.leDefItemSalesGL.EditValue = WELSALIXAdmin3x.varDefItemSalesGL

        ' No EditValue is set here. populateDefaultData later selects the saved OUT_ACC_UUID.
        With Me.leDefTaxAccCode
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leDefTaxAccCode.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView8.RefreshData()
        Me.GridView8.OptionsView.ShowAutoFilterRow = True
        Me.GridView8.OptionsView.RowAutoHeight = True

        ' The value for this lookup is set later from OUT_SC_UUID in populateDefaultData.
        With Me.leOutSurAcc
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leOutSurAcc.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView9.RefreshData()
        Me.GridView9.OptionsView.ShowAutoFilterRow = True
        Me.GridView9.OptionsView.RowAutoHeight = True

        ' The value for this lookup is set later from OUT_ROUNDING_UUID in populateDefaultData.
        With Me.leOutRoundAcc
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leOutRoundAcc.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView10.RefreshData()
        Me.GridView10.OptionsView.ShowAutoFilterRow = True
        Me.GridView10.OptionsView.RowAutoHeight = True

        ' The value for this lookup is set later from OUT_DISCOUNT_UUID in populateDefaultData.
        With Me.leOutDiscAcc
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leOutDiscAcc.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView11.RefreshData()
        Me.GridView11.OptionsView.ShowAutoFilterRow = True
        Me.GridView11.OptionsView.RowAutoHeight = True

        ' Its value comes from the currencies table in populateDefaultData, not from a config
        ' parameter.
        With Me.leForexGainLoss
            .Properties.DataSource = Nothing
            .Properties.DataSource = T
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = True
            .Properties.PopupFormSize = New Size(550, 250)
        End With
        For Each col As GridColumn In CType(Me.leForexGainLoss.Properties.View, DevExpress.XtraGrid.Views.Grid.GridView).Columns
            col.Visible = False
            Select Case col.FieldName
                Case "GLacc"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    col.Visible = True
            End Select
        Next
        Me.GridView12.RefreshData()
        Me.GridView12.OptionsView.ShowAutoFilterRow = True
        Me.GridView12.OptionsView.RowAutoHeight = True

        Me.chkAutoGenerateItemGL.Checked = WELSALIXAdmin3x.varItemAutoGenerateGL

        Dim invF As New clsInvForm
        ' The tax codes must be loaded before populateDefaultData selects OUT_TAX_CODE_UUID.
        ' Otherwise that selection finds nothing to match.
        invF.populateTaxCode(cboDefaultTaxCode)

        Call populateDefaultData()
    End Sub

    ''' <summary>
    ''' Fills four numbering groups in the same pattern: type, parent list refill, freeze flag,
    ''' parent, prefix and running code. The groups are sales ledger, COG, item SL and vendor. It
    ''' then fills the item and output-tax defaults. Only the COG and item SL groups get fallback
    ''' prefixes and running codes when their stored values are empty.
    ''' </summary>
    Private Sub populateDefaultData()
        Dim SQLp As String

        ' SL_TYPE is stored as text and matched as the Integer the type list holds (as COG_TYPE
        ' below), so the saved type shows and is saved back. The parent list is then refilled for
        ' that type. The parent itself is chosen only afterwards, because filling the list would
        ' drop an earlier choice.
        Me.cboAccountType.SelectedValue = CInt(Val(WELSALIX3x.getConfigPara("SL_TYPE")))
        acc_cls.populateParentAccountCode(cboParentAccCode, Me.cboAccountType.SelectedValue)

        ' The freeze flag counts as set only when the stored text is exactly "on". An empty,
        ' missing or differently cased value leaves it unchecked. Save writes either "on" or "".
        SQLp = WELSALIX3x.getConfigPara("SL_FREEZE")
        If SQLp = "on" Then
            Me.chkFreezeIncrement.Checked = True
        Else
            Me.chkFreezeIncrement.Checked = False
        End If

        cboParentAccCode.SelectedValue = WELSALIX3x.getConfigPara("SL_PARENT")
        txtSLAccPrefix.Text = WELSALIX3x.getConfigPara("SL_PRE")
        txtSLAccRunningCode.Text = WELSALIX3x.getConfigPara("SL_CODE")

        ' ################# COG ################ '
        Dim iTemp As Integer = Val(WELSALIX3x.getConfigPara("COG_TYPE"))
        ' Val turns an empty or non-numeric COG_TYPE into 0, so a missing setting selects type 0.
        ' If the list holds no 0, no type is selected.
        Me.cboCOGAccType.SelectedValue = CInt(iTemp)
        ' The COG parent list is refilled for the selected type before COG_PARENT is chosen.
        ' Refilling after the choice would drop it.
        acc_cls.populateParentAccountCode(cboCOGParent, Me.cboCOGAccType.SelectedValue)

        SQLp = WELSALIX3x.getConfigPara("COG_FREEZE")
        If SQLp = "on" Then
            Me.chkCOGFreeze.Checked = True
        Else
            Me.chkCOGFreeze.Checked = False
        End If
        Me.cboCOGParent.SelectedValue = WELSALIX3x.getConfigPara("COG_PARENT")
        Me.txtCOGPrefix.Text = WELSALIX3x.getConfigPara("COG_PRE")

        ' With no stored values the COG group starts at prefix "600-" and running number "0001". A
        ' stored value such as "0042" is kept as it is.
        If Me.txtCOGPrefix.Text = "" Then
            Me.txtCOGPrefix.Text = "600-"
        End If
        Me.txtCOGRunNo.Text = WELSALIX3x.getConfigPara("COG_CODE")
        If Me.txtCOGRunNo.Text = "" Then
            Me.txtCOGRunNo.Text = "0001"
        End If
        ' ############# END COG ############ '
        ' ############# Item SL ############# '
        Try
            ' The Try lets the rest of the load continue if selecting the type or refilling its
            ' parents throws. The parent list then keeps whatever it held.
            Me.cboItemSLAccType.SelectedValue = CInt(Val(WELSALIX3x.getConfigPara("SLITEM_TYPE")))
            acc_cls.populateParentAccountCode(cboItemSLParentAccCode, Me.cboItemSLAccType.SelectedValue)
        Catch ex As Exception

        End Try
        SQLp = WELSALIX3x.getConfigPara("SLITEM_FREEZE")
        If SQLp = "on" Then
            Me.chkItemSLFreezeIncrement.Checked = True
        Else
            Me.chkItemSLFreezeIncrement.Checked = False
        End If
        ' The parent is chosen after the item SL parent list has been refilled for the selected
        ' type.
        Me.cboItemSLParentAccCode.SelectedValue = WELSALIX3x.getConfigPara("SLITEM_PARENT")
        Me.txtItemSLPrefix.Text = WELSALIX3x.getConfigPara("SLITEM_PRE")
        ' Empty item SL values fall back to prefix "500-" and running code "0001", in the same way
        ' as the COG group.
        If Me.txtItemSLPrefix.Text = "" Then
            Me.txtItemSLPrefix.Text = "500-"
        End If
        Me.txtItemSLRunningCode.Text = WELSALIX3x.getConfigPara("SLITEM_CODE")
        If Me.txtItemSLRunningCode.Text = "" Then
            Me.txtItemSLRunningCode.Text = "0001"
        End If
        ' ############# END Item SL ############# '
        ' ############# Vendor ############# '
        Try
            ' The vendor group uses the PL_ keys. Unlike COG and item SL, it has no fallback
            ' prefix or running code.
            Me.cboVendorAccType.SelectedValue = CInt(Val(WELSALIX3x.getConfigPara("PL_TYPE")))
            acc_cls.populateParentAccountCode(cboVendorParentAccCode, Me.cboVendorAccType.SelectedValue)
        Catch ex As Exception

        End Try

        SQLp = WELSALIX3x.getConfigPara("PL_FREEZE")
        If SQLp = "on" Then
            Me.chkVendorFreezeIncrement.Checked = True
        Else
            Me.chkVendorFreezeIncrement.Checked = False
        End If
        ' The parent is chosen after the vendor parent list has been refilled, for the same reason
        ' as in the other groups.
        Me.cboVendorParentAccCode.SelectedValue = WELSALIX3x.getConfigPara("PL_PARENT")
        Me.txtVendorPrefix.Text = WELSALIX3x.getConfigPara("PL_PRE")
        Me.txtVendorRunningCode.Text = WELSALIX3x.getConfigPara("PL_CODE")
        ' ############# END Vendor ############# '

        ' ############# Item default ############# '
        Dim SQL, defTaxAccUUID, defTaxType, defSCUUID, defRoundUUID, defDiscUUID As String
        Dim cmd As SqlCommand


        defTaxAccUUID = WELSALIX3x.getConfigPara("OUT_ACC_UUID")
        Me.leDefTaxAccCode.EditValue = defTaxAccUUID
        ' Matched against the tax codes loaded during Load by populateTaxCode.
        Me.cboDefaultTaxCode.SelectedValue = WELSALIX3x.getConfigPara("OUT_TAX_CODE_UUID")
        defTaxType = WELSALIX3x.getConfigPara("OUT_TAX_TYPE")
        ' Tax type and account type are restored by Text, so a stored value only matches when it
        ' equals an item's text.
        Me.cboDefaultTaxType.Text = WELSALIX3x.getConfigPara("OUT_TAX_TYPE")
        Me.cboDefaultAccType.Text = WELSALIX3x.getConfigPara("OUT_ACC_TYPE")
        Me.txtDefaultTaxAmount.Text = WELSALIX3x.getConfigPara("OUT_TAX_AMOUNT")

        defSCUUID = WELSALIX3x.getConfigPara("OUT_SC_UUID")
        ' Service-charge, rounding and discount defaults are uuids matched against glaccuuid in
        ' the shared account table.
        Me.leOutSurAcc.EditValue = defSCUUID
        defRoundUUID = WELSALIX3x.getConfigPara("OUT_ROUNDING_UUID")
        Me.leOutRoundAcc.EditValue = defRoundUUID
        defDiscUUID = WELSALIX3x.getConfigPara("OUT_DISCOUNT_UUID")
        Me.leOutDiscAcc.EditValue = defDiscUUID

        Dim defGainUUID As String
        ' Reads one gain account from the currencies that are not offline '3'. Coalesce turns NULL
        ' into '' and the ascending order puts '' first. So if any of those currencies has no gain
        ' account, the result is ''. For example, values '' and 'abc' give ''.
        SQL = "select top(1) coalesce(glgainuuid, '') as glgainuuid from currencies where (offline != '3' or offline is null) order by glgainuuid;"
        SQL = ixlavel.tsql_mysql.t_my_select(SQL)
        ' The command's connection is opened only for this scalar read and closed straight after.
        cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = SQL
        ' With no matching currency rows ExecuteScalar returns Nothing, and the lookup is then
        ' left with no value.
        defGainUUID = cmd.ExecuteScalar
        cmd.Connection.Close()
        Me.leForexGainLoss.EditValue = defGainUUID
        ' ############# END Item default ############# '

    End Sub
    ''' <summary>
    ''' Config parameters are written first, then the admin variables, the currencies update and the
    ''' stock keys. saveSetting_Adhoc is called only after every admin variable has been assigned.
    ''' An exception outside the Try blocks stops the save partway, and the confirmation message is
    ''' then not shown.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        ' ############# SL Account ########### '
        WELSALIX3x.setConfigPara("SL_TYPE", Me.cboAccountType.SelectedValue)
        WELSALIX3x.setConfigPara("SL_PRE", Me.txtSLAccPrefix.Text)
        WELSALIX3x.setConfigPara("SL_CODE", Me.txtSLAccRunningCode.Text)
        WELSALIX3x.setConfigPara("SL_PARENT", Me.cboParentAccCode.SelectedValue)
        Dim SQLp As String = ""
        ' Writes "on" or "", matching the exact "on" check used when loading.
        If Me.chkFreezeIncrement.Checked Then
            SQLp = "on"
        End If
        WELSALIX3x.setConfigPara("SL_FREEZE", SQLp)
        ' ############# END SL Account ############ '

        ' ############# COG ################ '
        Try
            ' The COG writes sit in a Try, so a failure here is ignored and the remaining groups
            ' are still saved.
            WELSALIX3x.setConfigPara("COG_TYPE", Me.cboCOGAccType.SelectedValue)
            WELSALIX3x.setConfigPara("COG_PRE", Me.txtCOGPrefix.Text)
            WELSALIX3x.setConfigPara("COG_CODE", Me.txtCOGRunNo.Text)
            WELSALIX3x.setConfigPara("COG_PARENT", Me.cboCOGParent.SelectedValue)
            Dim SQ As String = ""
            If Me.chkCOGFreeze.Checked Then
                SQ = "on"
            End If
            WELSALIX3x.setConfigPara("COG_FREEZE", SQ)
        Catch ex As Exception

        End Try

        ' ############# END COG ############ '

        ' ############# Item SL ############# '
        WELSALIX3x.setConfigPara("SLITEM_TYPE", Me.cboItemSLAccType.SelectedValue)
        WELSALIX3x.setConfigPara("SLITEM_PRE", Me.txtItemSLPrefix.Text)
        WELSALIX3x.setConfigPara("SLITEM_CODE", Me.txtItemSLRunningCode.Text)
        WELSALIX3x.setConfigPara("SLITEM_PARENT", Me.cboItemSLParentAccCode.SelectedValue)
        Dim SQo As String = ""
        If Me.chkItemSLFreezeIncrement.Checked Then
            SQo = "on"
        End If
        WELSALIX3x.setConfigPara("SLITEM_FREEZE", SQo)
        ' ############# END Item SL ############# '
        ' ############# Vendor ############# '
        WELSALIX3x.setConfigPara("PL_TYPE", Me.cboVendorAccType.SelectedValue)
        WELSALIX3x.setConfigPara("PL_PRE", Me.txtVendorPrefix.Text)
        WELSALIX3x.setConfigPara("PL_CODE", Me.txtVendorRunningCode.Text)
        WELSALIX3x.setConfigPara("PL_PARENT", Me.cboVendorParentAccCode.SelectedValue)
        Dim SQk As String = ""
        If Me.chkVendorFreezeIncrement.Checked Then
            SQk = "on"
        End If
        WELSALIX3x.setConfigPara("PL_FREEZE", SQk)
        ' ############# END Vendor ############# '

        ' ############# Item default ############# '
        WELSALIXAdmin3x.varDefSalesGL = Me.leDefSalesGL.EditValue.ToString
        Try

            ' If EditValue is Nothing, ToString throws and the Try skips the assignment.
            ' varDefItemCOGGL then keeps its previous value.
            WELSALIXAdmin3x.varDefItemCOGGL = Me.leDefItemCOGGL.EditValue.ToString
        Catch ex As Exception

        End Try
        WELSALIXAdmin3x.varDefReceiptCustGL = Me.leDefReceiptCustGL.EditValue.ToString
        WELSALIXAdmin3x.varDefReceiptDiscGL = Me.leDefReceiptDiscGL.EditValue.ToString
        ' Written back to the same config key it was loaded from.
        WELSALIX3x.setConfigPara("POS_CR_GLUUID", Me.leDefReceiptPettyGL.EditValue)
        Try
            ' Guarded in the same way as the COG default: a Nothing value leaves varDefItemCOGGL's
            ' counterpart, varDefItemSalesGL, unchanged.
            WELSALIXAdmin3x.varDefItemSalesGL = Me.leDefItemSalesGL.EditValue.ToString
        Catch ex As Exception

        End Try

        WELSALIXAdmin3x.varDefReceiptOtherGL = Me.leDefReceiptOtherGL.EditValue.ToString

        ' EditValue is converted implicitly to String here, so a value typed into the lookup is
        ' saved as it stands.
        Dim DefTaxAccUUID As String = Me.leDefTaxAccCode.EditValue
        Dim DefTaxType As String
        Dim SQL As String
        Dim cmd As SqlCommand

        WELSALIX3x.setConfigPara("OUT_ACC_UUID", DefTaxAccUUID)
        WELSALIX3x.setConfigPara("OUT_ACC_TYPE", cboDefaultAccType.Text)
        DefTaxType = cboDefaultTaxType.Text
        WELSALIX3x.setConfigPara("OUT_TAX_TYPE", DefTaxType)

        ' Saves the selected tax code's value, which populateDefaultData restores through
        ' SelectedValue.
        WELSALIX3x.setConfigPara("OUT_TAX_CODE_UUID", Me.cboDefaultTaxCode.SelectedValue)
        WELSALIX3x.setConfigPara("OUT_TAX_AMOUNT", Me.txtDefaultTaxAmount.Text)
        ' Saves the service-charge, rounding and discount lookups' EditValues, read back by
        ' populateDefaultData.
        WELSALIX3x.setConfigPara("OUT_SC_UUID", Me.leOutSurAcc.EditValue)
        WELSALIX3x.setConfigPara("OUT_ROUNDING_UUID", Me.leOutRoundAcc.EditValue)
        WELSALIX3x.setConfigPara("OUT_DISCOUNT_UUID", Me.leOutDiscAcc.EditValue)

        ' Sets one account as both gain and loss on every currency not offline '3', and marks
        ' those rows offline '2'. It uses the same filter as the load query. After a save, all
        ' matching rows hold the same gain account, so the reload shows it whatever the ordering.
        SQL = "update currencies set glgainuuid = @glacc, gllossuuid = @glacc, offline = '2' where (offline != '3' or offline is null);"
        cmd = getCmd()
        cmd.Parameters.Clear()
        ' Convert.ToString turns a Nothing EditValue into "", so clearing the lookup stores '' for
        ' both accounts.
        cmd.Parameters.AddWithValue("@glacc", Convert.ToString(Me.leForexGainLoss.EditValue))
        cmd.Connection.Open()
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        ' Unlike the guarded defaults above, these three calls have no Try, so a Nothing EditValue
        ' throws here.
        WELSALIX3x.setConfigPara("OPEN_STOCK_UUID", Me.leOpenStock.EditValue.ToString)
        WELSALIX3x.setConfigPara("CLOSE_STOCK_UUID", Me.leCloseStock.EditValue.ToString)
        WELSALIX3x.setConfigPara("BALANCE_STOCK_UUID", Me.leBalanceStock.EditValue.ToString)

        WELSALIXAdmin3x.varItemAutoGenerateGL = Me.chkAutoGenerateItemGL.Checked
        ' Runs after varItemAutoGenerateGL and the other admin variables are assigned, so it sees
        ' the values from this form.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Sales ledger setting saved")
    End Sub

    Private Sub multiCboDiscountSetting_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Also fires when populateDefaultData or populateAccountType changes the selection, so the
    ''' parent list can be refilled more than once during load. Exceptions, for example while the
    ''' combo is still binding, are ignored.
    ''' </summary>
    Private Sub cboAccountType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAccountType.SelectedIndexChanged
        Try
            acc_cls.populateParentAccountCode(cboParentAccCode, Me.cboAccountType.SelectedValue)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the COG parent list in step with the COG type.
    ''' </summary>
    Private Sub cboCOGAccType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCOGAccType.SelectedIndexChanged
        Try
            acc_cls.populateParentAccountCode(cboCOGParent, Me.cboCOGAccType.SelectedValue)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Keeps the item SL parent list in step with its type.
    ''' </summary>
    Private Sub cboItemSLAccType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboItemSLAccType.SelectedIndexChanged
        Try
            acc_cls.populateParentAccountCode(cboItemSLParentAccCode, Me.cboItemSLAccType.SelectedValue)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Keeps the vendor parent list in step with its type.
    ''' </summary>
    Private Sub cboVendorAccType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVendorAccType.SelectedIndexChanged
        Try
            acc_cls.populateParentAccountCode(cboVendorParentAccCode, Me.cboVendorAccType.SelectedValue)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When a default sales GL is chosen, the SL prefix and running code are cleared. Picking the
    ''' blank row gives DBNull, whose ToString is "", so the fields are kept.
    ''' </summary>
    Private Sub leDefSalesGL_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles leDefSalesGL.EditValueChanged
        If Me.leDefSalesGL.EditValue.ToString <> "" Then
            Me.txtSLAccPrefix.Text = ""
            Me.txtSLAccRunningCode.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Choosing a default COG account clears the COG prefix and running number. If they stay empty,
    ''' the next load refills them as "600-" and "0001".
    ''' </summary>
    Private Sub leDefItemCOGGL_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles leDefItemCOGGL.EditValueChanged
        If Me.leDefItemCOGGL.EditValue.ToString <> "" Then
            Me.txtCOGPrefix.Text = ""
            Me.txtCOGRunNo.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Choosing a default item sales account clears the item SL prefix and running code. If they
    ''' stay empty, the next load restores "500-" and "0001".
    ''' </summary>
    Private Sub leDefItemSalesGL_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles leDefItemSalesGL.EditValueChanged
        If Me.leDefItemSalesGL.EditValue.ToString <> "" Then
            Me.txtItemSLPrefix.Text = ""
            Me.txtItemSLRunningCode.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Disposing the default instance first means Show opens a newly created settings form. The
    ''' form then focuses its "Cash Sales" node and calls cashsales. If the node is not found, the
    ''' form is simply shown. Any exception is ignored.
    ''' </summary>
    Private Sub btnCashBookSeting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCashBookSeting.Click
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim mn As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Cash Sales")
            If Not mn Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = mn
                frmSetting3x.cashsales()
            End If

        Catch ex As Exception

        End Try

    End Sub
End Class
