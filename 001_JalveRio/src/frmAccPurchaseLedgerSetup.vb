' Edits the purchase ledger settings: the account type, parent account, prefix, running code and
' freeze flag for new item accounts, the default item purchase GL account, three inbound GL
' accounts, and a per-tax-code grid of GL account, rate type, amount and active/default flags.
' Load fills the lookups and reads each setting through getConfigPara. A worker thread then fills
' the shared table dt while Timer1 waits for populatingTaxList to turn False and copies the rows
' into dgwInputTax on the UI thread. Save writes the settings back through setConfigPara and
' updates or inserts one taxcode_glacc row per grid row, scoped to the company and the Purchase
' listing type. Reset repeats the load path.
Imports DevExpress.XtraSplashScreen
Imports ixlavel.tsql_mysql

Public Class frmAccPurchaseLedgerSetup
    ''' <summary>
    ''' Built once per form from the shared server settings; used only to fill the account type and
    ''' parent account combo boxes.
    ''' </summary>
    Dim acc_cls As New clsAccounting(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName)
    ''' <summary>
    ''' Holds the tax code rows built by populateDgwInputTax on the worker thread; Timer1_Tick reads
    ''' it on the UI thread. Its column order matches the grid's column order, because rows are
    ''' copied by position.
    ''' </summary>
    Dim dt As New DataTable
    ''' <summary>
    ''' True while the tax list is being loaded; Timer1_Tick copies dt into the grid only once this
    ''' is False again.
    ''' </summary>
    Dim populatingTaxList As Boolean = False

    Private Sub frmAccPurchaseLedgerSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

        ' The account types go in first because the parent account list is built for the type that
        ' is currently selected.
        acc_cls.populateAccountType(cboAccountType)
        acc_cls.populateParentAccountCode(cboParentAccCode, cboAccountType.SelectedValue)

        Dim db As New clsReportDB
        ' This local table shadows the form-level dt, so the account code list shared by the four
        ' lookups stays separate from the tax list.
        Dim dt As DataTable
        dt = db.getReportDataSource("Account Code Simple", "", "", Nothing, "")
        ' Appends one empty row, so each lookup bound to this table also offers a blank entry.
        Dim newRow As DataRow = dt.NewRow
        dt.Rows.Add(newRow)

        With leInSurAcc
            ' Clearing the source before binding makes the lookup rebind even if a table was
            ' already attached.
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            ' Creates one grid column per table column; the loop below then hides all of them
            ' except GLacc, which it also sorts, and accdesc.
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormSize = New Size(550, 250)
        End With

        For Each column As DevExpress.XtraGrid.Columns.GridColumn In leInSurAcc.Properties.View.Columns()
            column.Visible = False
            Select Case column.FieldName
                Case "GLacc"
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    column.Visible = True
            End Select
        Next

        GridView9.RefreshData()
        'show the search
        GridView9.OptionsView.ShowAutoFilterRow = True
        GridView9.OptionsView.RowAutoHeight = True

        With leInRoundAcc
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormSize = New Size(550, 250)
        End With

        For Each column As DevExpress.XtraGrid.Columns.GridColumn In leInRoundAcc.Properties.View.Columns()
            column.Visible = False
            Select Case column.FieldName
                Case "GLacc"
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    column.Visible = True
            End Select
        Next

        GridView1.RefreshData()
        'show the search
        GridView1.OptionsView.ShowAutoFilterRow = True
        GridView1.OptionsView.RowAutoHeight = True

        With leInDiscAcc
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormSize = New Size(550, 250)
        End With

        For Each column As DevExpress.XtraGrid.Columns.GridColumn In leInDiscAcc.Properties.View.Columns()
            column.Visible = False
            Select Case column.FieldName
                Case "GLacc"
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    column.Visible = True
            End Select
        Next

        GridView2.RefreshData()
        'show the search
        GridView2.OptionsView.ShowAutoFilterRow = True
        GridView2.OptionsView.RowAutoHeight = True



        Dim freezeIncrement As String = WELSALIX3x.getConfigPara("PLITEM_FREEZE")
        Dim paraGLUUID As String = WELSALIX3x.getConfigPara("PLITEM_PARENT")
        Dim runningCode As String = WELSALIX3x.getConfigPara("PLITEM_CODE")
        Dim prefix As String = WELSALIX3x.getConfigPara("PLITEM_PRE")
        Dim accType As String = WELSALIX3x.getConfigPara("PLITEM_TYPE")

        Try
            ' The stored type may not match any list entry, so a failed assignment is ignored. A
            ' successful change raises SelectedIndexChanged, which rebuilds the parent list before
            ' the parent value is set on the next lines.
            Me.cboAccountType.SelectedValue = accType
        Catch ex As Exception
        End Try
        Me.txtPLAccPrefix.Text = prefix
        Me.txtPLAccRunningCode.Text = runningCode
        Me.cboParentAccCode.SelectedValue = paraGLUUID
        ' Only the exact text "on" ticks the box. An empty or any other stored value leaves it
        ' unticked, which matches what Save writes.
        If freezeIncrement = "on" Then
            Me.chkFreezeIncrement.Checked = True
        Else
            Me.chkFreezeIncrement.Checked = False
        End If


        Dim sc_uuid As String = WELSALIX3x.getConfigPara("IN_SC_UUID")
        ' Each inbound lookup is given the stored glaccuuid. It shows the matching GLacc when that
        ' value is in the bound table.
        leInSurAcc.EditValue = sc_uuid

        Dim rounding_uuid As String = WELSALIX3x.getConfigPara("IN_ROUNDING_UUID")
        leInRoundAcc.EditValue = rounding_uuid

        Dim discount_uuid As String = WELSALIX3x.getConfigPara("IN_DISCOUNT_UUID")
        leInDiscAcc.EditValue = discount_uuid


        With leDefItemPurchaseGL
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "GLacc"
            .Properties.ValueMember = "glaccuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.PopupFormSize = New Size(550, 250)
        End With

        For Each column As DevExpress.XtraGrid.Columns.GridColumn In leDefItemPurchaseGL.Properties.View.Columns()
            column.Visible = False
            Select Case column.FieldName
                Case "GLacc"
                    column.Visible = True
                    column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                Case "accdesc"
                    column.Visible = True
            End Select
        Next

        GridLookUpEdit1View.RefreshData()
        'show the search
        GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        GridLookUpEdit1View.OptionsView.RowAutoHeight = True



        ' When this value is not empty, leDefItemSalesGL_EditValueChanged runs and blanks the
        ' prefix and running code that were filled above.
        leDefItemPurchaseGL.EditValue = WELSALIXAdmin3x.varDefItemPurchaseGL

        ' The columns must exist before Timer1_Tick adds rows by position.
        populateDgwInputTax_layout()

        ' Raised before the thread starts, so the first timer tick cannot see False before the
        ' worker has begun loading.
        populatingTaxList = True
        Me.Timer1.Enabled = True
        Me.Timer1.Start()
        Dim loadThread As New Threading.Thread(Sub()
                                                   populateDgwInputTax()
                                               End Sub)
        loadThread.Start()


    End Sub


    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click

        Dim freezeIncrement As String = WELSALIX3x.getConfigPara("PLITEM_FREEZE")
        Dim paraGLUUID As String = WELSALIX3x.getConfigPara("PLITEM_PARENT")
        Dim runningCode As String = WELSALIX3x.getConfigPara("PLITEM_CODE")
        Dim prefix As String = WELSALIX3x.getConfigPara("PLITEM_PRE")
        Dim accType As String = WELSALIX3x.getConfigPara("PLITEM_TYPE")

        ' A ticked box is saved as "on" and an unticked box as an empty string, the two values
        ' Load tests for.
        If Me.chkFreezeIncrement.Checked = True Then
            freezeIncrement = "on"
        Else
            freezeIncrement = ""
        End If
        WELSALIX3x.setConfigPara("PLITEM_FREEZE", freezeIncrement)

        ' With no selection the stored parent and type values are left as they were and are not
        ' overwritten.
        If Me.cboParentAccCode.SelectedValue IsNot Nothing Then
            WELSALIX3x.setConfigPara("PLITEM_PARENT", Me.cboParentAccCode.SelectedValue.ToString)
        End If

        WELSALIX3x.setConfigPara("PLITEM_CODE", Me.txtPLAccRunningCode.Text)
        WELSALIX3x.setConfigPara("PLITEM_PRE", Me.txtPLAccPrefix.Text)

        If Me.cboAccountType.SelectedValue IsNot Nothing Then
            WELSALIX3x.setConfigPara("PLITEM_TYPE", Me.cboAccountType.SelectedValue.ToString)
        End If

        ' The default purchase GL is kept in the shared WELSALIXAdmin3x variable and not written
        ' through setConfigPara.
        WELSALIXAdmin3x.varDefItemPurchaseGL = leDefItemPurchaseGL.EditValue.ToString

        ' An empty or unset lookup skips the write, so clearing a lookup here does not erase its
        ' stored account.
        If leInSurAcc.EditValue <> "" Then
            WELSALIX3x.setConfigPara("IN_SC_UUID", leInSurAcc.EditValue)
        End If

        If leInRoundAcc.EditValue <> "" Then
            WELSALIX3x.setConfigPara("IN_ROUNDING_UUID", leInRoundAcc.EditValue)
        End If

        If leInDiscAcc.EditValue <> "" Then
            WELSALIX3x.setConfigPara("IN_DISCOUNT_UUID", leInDiscAcc.EditValue)
        End If

        ' Two commands on separate connections are needed because da2's reader keeps its
        ' connection busy while da4 runs the update or insert.
        Dim da2, da4 As SqlClient.SqlCommand
        da2 = getCmd()
        da2.Connection.Open()
        da4 = getCmd()
        da4.Connection.Open()

        For i As Integer = 0 To dgwInputTax.Rows.Count - 1


            Dim bDefault As Integer = 0
            ' A True cell gives 1 and a False cell gives 0. Any other value, such as an unset
            ' cell, keeps the starting 0.
            If dgwInputTax.Item("default", i).Value = True Then
                bDefault = 1
            ElseIf dgwInputTax.Item("default", i).Value = False Then
                bDefault = 0
            End If

            Dim bActive As Integer = 0
            If dgwInputTax.Item("active", i).Value = True Then
                bActive = 1
            ElseIf dgwInputTax.Item("active", i).Value = False Then
                bActive = 0
            End If


            Dim taxcodeuuid As String = ""
            ' Cells that are empty or unset become empty strings, so the SQL below always gets a
            ' text value.
            If Not dgwInputTax.Item("taxcodeuuid", i).Value = "" Then
                taxcodeuuid = dgwInputTax.Item("taxcodeuuid", i).Value
            End If

            Dim glaccuuid As String = ""
            If Not dgwInputTax.Item("glaccuuid", i).Value = "" Then
                glaccuuid = dgwInputTax.Item("glaccuuid", i).Value
            End If

            Dim taxtype As String = ""
            If Not dgwInputTax.Item("cboTaxType", i).Value = "" Then
                taxtype = dgwInputTax.Item("cboTaxType", i).Value
            End If

            Dim amount As String = ""
            If Not dgwInputTax.Item("txtTaxAmount", i).Value = "" Then
                amount = dgwInputTax.Item("txtTaxAmount", i).Value
            End If

            ' Finds the existing mapping for this company, tax code and the Purchase listing type.
            ' Single quotes in values are doubled before going into the SQL text.
            Dim cmd As String = "SELECT taxcode_glacc_uuid FROM taxcode_glacc WHERE companyid = '" & WELSALIX3x.companyid & "' AND taxcodeuuid = '" & taxcodeuuid.Replace("'", "''") & "' AND listing_type = 'Purchase'"
            da2.CommandText = cmd

            Dim dr As SqlClient.SqlDataReader
            dr = da2.ExecuteReader
            Dim cnt As Integer = 0
            ' Every matching row runs the same UPDATE, whose WHERE clause covers all matches. Two
            ' existing rows therefore run the update twice with the same result, and cnt becomes
            ' 2.
            While dr.Read

                cnt = cnt + 1

                Dim updatecmd As String = ""
                updatecmd = "UPDATE taxcode_glacc SET glaccuuid = '" & glaccuuid.Replace("'", "''") & "',type = '" & taxtype.Replace("'", "''") & "', amount = '" & amount.Replace("'", "''") & "',  active = " & bActive & ",[default] = " & bDefault & "  where companyid = '" & WELSALIX3x.companyid & "' and taxcodeuuid = '" & taxcodeuuid.Replace("'", "''") & "' and listing_type = 'Purchase'"
                updatecmd = t_my_insert(updatecmd)
                da4.CommandText = updatecmd
                da4.ExecuteNonQuery()
            End While

            ' With no existing mapping, a new row is inserted with a fresh GUID as its key. The
            ' next save then finds it and updates it.
            If cnt = 0 Then
                Dim tdc_uuid As String = System.Guid.NewGuid.ToString
                Dim updatecmd As String = ""
                updatecmd = "INSERT INTO taxcode_glacc (taxcode_glacc_uuid,companyid,taxcodeuuid,glaccuuid,type,amount,listing_type,active,[default] ) values ( '" & tdc_uuid & "', '" & WELSALIX3x.companyid & "', '" & taxcodeuuid.Replace("'", "''") & "','" & glaccuuid.Replace("'", "''") & "','" & taxtype.Replace("'", "''") & "','" & amount.Replace("'", "''") & "', 'Purchase' ," & bActive & "," & bDefault & " ) "
                updatecmd = t_my_insert(updatecmd)
                da4.CommandText = updatecmd
                da4.ExecuteNonQuery()
            End If
            ' The reader is closed each pass so da2 can run the next row's query on the same
            ' connection.
            dr.Close()
        Next
        da2.Connection.Close()
        da4.Connection.Close()
        MsgBox("Purchase ledger setup saved")
    End Sub

    Private Sub populateDgwInputTax_layout()
        ' Clears both rows and columns, so calling this again, as Reset does, rebuilds the layout
        ' from nothing.
        dgwInputTax.Rows.Clear()
        dgwInputTax.Columns.Clear()

        dgwInputTax.Columns.Add("taxCode", "Tax Code")
        dgwInputTax.Columns("taxCode").Width = 100

        dgwInputTax.Columns.Add("description", "Description")
        dgwInputTax.Columns("description").Width = 250

        ' The uuid columns stay hidden. Save reads taxcodeuuid and glaccuuid from them by name.
        dgwInputTax.Columns.Add("taxcodeuuid", "taxcodeuuid")
        dgwInputTax.Columns("taxcodeuuid").Visible = False

        dgwInputTax.Columns.Add("accCode", "Acc Code")
        dgwInputTax.Columns("accCode").Width = 150

        dgwInputTax.Columns.Add("glaccuuid", "glaccuuid")
        dgwInputTax.Columns("glaccuuid").Visible = False

        ' Grid column positions are 0 taxCode, 1 description, 2 taxcodeuuid, 3 accCode, 4
        ' glaccuuid, 5 btnCodeSelect, 6 cboTaxType, 7 txtTaxAmount, 8 active, 9 default. The dt
        ' columns follow the same order.
        Dim varTaxCodeBtn As New System.Windows.Forms.DataGridViewButtonColumn
        varTaxCodeBtn.HeaderText = "..."
        varTaxCodeBtn.Name = "btnCodeSelect"
        dgwInputTax.Columns.Add(varTaxCodeBtn)
        dgwInputTax.Columns("btnCodeSelect").Width = 40

        Dim varTaxTypeCombo As New System.Windows.Forms.DataGridViewComboBoxColumn
        varTaxTypeCombo.HeaderText = "Tax Rate"
        varTaxTypeCombo.Name = "cboTaxType"
        varTaxTypeCombo.Items.Add("Percentage")
        varTaxTypeCombo.Items.Add("Amount")
        varTaxTypeCombo.Items.Add("Inclusive Percentage")
        varTaxTypeCombo.Items.Add("Inclusive Amount")
        dgwInputTax.Columns.Add(varTaxTypeCombo)
        dgwInputTax.Columns("cboTaxType").Width = 100

        Dim varAmountTextBox As New System.Windows.Forms.DataGridViewTextBoxColumn
        varAmountTextBox.HeaderText = "Tax Amount"
        varAmountTextBox.Name = "txtTaxAmount"
        dgwInputTax.Columns.Add(varAmountTextBox)
        dgwInputTax.Columns("txtTaxAmount").Width = 100

        Dim varActivecheckbox As New System.Windows.Forms.DataGridViewCheckBoxColumn
        ' A custom header cell draws a checkbox in the Active header; its click event is routed to
        ' cbHeaderClicked.
        Dim varactiveheader As New DatagridViewCheckBoxHeaderCell()
        varActivecheckbox.HeaderText = ""
        varActivecheckbox.HeaderCell = varactiveheader
        varActivecheckbox.Name = "active"
        dgwInputTax.Columns.Add(varActivecheckbox)
        dgwInputTax.Columns("active").Width = 100
        dgwInputTax.Columns("active").HeaderText = "Active"
        AddHandler varactiveheader.OnCheckBoxClicked, New DatagridViewCheckBoxHeaderCell.OnCheckBoxClickedEventHandler(AddressOf cbHeaderClicked)


        Dim varDefaultcheckbox As New System.Windows.Forms.DataGridViewCheckBoxColumn
        varDefaultcheckbox.HeaderText = ""
        varDefaultcheckbox.Name = "default"
        dgwInputTax.Columns.Add(varDefaultcheckbox)
        dgwInputTax.Columns("default").Width = 100
        dgwInputTax.Columns("default").HeaderText = "Default"

    End Sub

    ''' <summary>
    ''' Copies the header checkbox state into the active cell of every row, so one click ticks or
    ''' unticks them all.
    ''' </summary>
    Private Sub cbHeaderClicked(c As Boolean)
        For Each row As DataGridViewRow In dgwInputTax.Rows
            dgwInputTax.Rows(row.Index).Cells("active").Value = c
        Next
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by Load or clear. It fills only dt, never the grid, and
    ''' clears populatingTaxList when done so Timer1_Tick can show the rows.
    ''' </summary>
    Private Sub populateDgwInputTax()

        populatingTaxList = True

        Dim db As SqlClient.SqlCommand
        db = getCmd()
        db.Connection.Open()

        ' Takes the tax codes with an empty listing type together with those listed for Purchase.
        ' UNION drops duplicate rows, and the result is sorted by taxcode.
        db.CommandText = "SELECT * FROM ( ( Select t.listing_type, t.taxcodeid, t.countrycode, t.taxcodeuuid, t.taxtype, t.[desc], t.taxcode, t.taxpercentage,t.taxcodedesc From taxcode t WHERE t.listing_type = '' ) " & _
                "UNION ( SELECT t.listing_type, t.taxcodeid, t.countrycode, t.taxcodeuuid, t.taxtype, t.[desc], t.taxcode, t.taxpercentage,t.taxcodedesc FROM taxcode t WHERE t.listing_type = 'Purchase' ) ) z ORDER BY taxcode ASC"
        db.CommandText = t_my_select(db.CommandText)

        Dim drf As SqlClient.SqlDataReader
        drf = db.ExecuteReader

        dt.Rows.Clear()
        dt.Columns.Clear()

        dt.Columns.Add("taxcode", GetType(String))
        dt.Columns.Add("desc", GetType(String))
        dt.Columns.Add("taxcodeuuid", GetType(String))
        dt.Columns.Add("GL", GetType(String))
        dt.Columns.Add("glaccuuid", GetType(String))
        dt.Columns.Add("btnCodeSelect", GetType(String))
        dt.Columns.Add("cboTaxType", GetType(String))
        dt.Columns.Add("txtTaxAmount", GetType(String))
        dt.Columns.Add("active", GetType(Int32))
        dt.Columns.Add("default", GetType(Int32))

        ' A second connection is needed because drf stays open on the first one while each tax
        ' code's mapping is read.
        Dim da2 As SqlClient.SqlCommand
        da2 = getCmd()
        da2.Connection.Open()
        While drf.Read

            da2.CommandText = " Select t.taxcode_glacc_id, t.taxcode_glacc_uuid, t.companyid, t.listing_type, t.taxcodeuuid, t.glaccuuid,t.type, t.amount, t.active, coalesce(g.GLacc,'') as GLacc,t.[default] as def From taxcode_glacc t Left Join glacc g On t.glaccuuid = g.glaccuuid WHERE t.companyid = '" & WELSALIX3x.companyid & "' AND t.taxcodeuuid = '" & drf("taxcodeuuid") & "'"
            da2.CommandText = t_my_select(da2.CommandText)

            Dim dr3 As SqlClient.SqlDataReader
            ' Reads one mapping row at most. When the tax code has no mapping, the values below
            ' keep their defaults: empty strings and False.
            dr3 = da2.ExecuteReader(CommandBehavior.SingleRow)
            Dim glacc As String = ""
            Dim glaccuuid As String = ""
            Dim amount As String = ""
            Dim active As Boolean = False
            Dim defaultact As Boolean = False
            Dim varTaxType As String = ""

            While dr3.Read
                glacc = dr3("GLacc")
                glaccuuid = dr3("glaccuuid")
                amount = dr3("amount")
                active = dr3("active")
                defaultact = dr3("def")
                varTaxType = dr3("type")
            End While
            ' The empty string fills the button column's slot, so the values stay aligned with the
            ' grid positions that Timer1_Tick copies.
            dt.Rows.Add(drf("taxcode"), drf("taxcodedesc"), drf("taxcodeuuid"), glacc, glaccuuid, "", varTaxType, amount, active, defaultact)


            dr3.Close()


        End While
        drf.Close()

        db.Connection.Close()
        da2.Connection.Close()

        populatingTaxList = False

    End Sub

    ''' <summary>
    ''' Any content click first opens the account picker when the cell is a button. Whatever the
    ''' cell, it then makes the clicked row the only default. For example, a click in row 2 of 4
    ''' sets default True in row 2 and False in rows 0, 1 and 3.
    ''' </summary>
    Private Sub dgwInputTax_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwInputTax.CellContentClick
        If TypeOf dgwInputTax.Columns(e.ColumnIndex) Is DataGridViewButtonColumn Then
            If e.RowIndex >= 0 Then
                btnViewClick(e.RowIndex)
            End If

        End If

        Dim a As Integer = e.RowIndex
        For b As Integer = 0 To dgwInputTax.Rows.Count - 1
            If Not (a = b) Then
                dgwInputTax.Rows(b).Cells("default").Value = False
            ElseIf a = b Then
                dgwInputTax.Rows(b).Cells("default").Value = True
            End If
        Next
    End Sub

    Private Sub btnViewClick(ByVal i As Integer)
        ' The picker is modal, so the selected account is read only after it closes.
        frmSelectAccCode.ShowDialog()

        Dim x As Integer = dgwInputTax.CurrentCell.RowIndex
        Dim y As Integer = dgwInputTax.CurrentCell.ColumnIndex

        ' Writes the account as code-dash-description into the visible Acc Code column only.
        dgwInputTax.Rows(i).Cells("accCode").Value = frmSelectAccCode.selectedGlacc + "-" + frmSelectAccCode.selectedGlaccDesc
    End Sub

    Private Sub dgwInputTax_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgwInputTax.EditingControlShowing
        If dgwInputTax.CurrentCell.ColumnIndex = 5 Then
            Dim tb As TextBox = e.Control
            AddHandler tb.KeyPress, AddressOf numbers_only_KeyPress
        End If
    End Sub

    ''' <summary>
    ''' Lets through only control keys, such as backspace, and digits. Any other key, including a
    ''' decimal point, is shown in a message box and discarded.
    ''' </summary>
    Private Sub numbers_only_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) And Not Char.IsDigit(e.KeyChar) Then
            MsgBox(e.KeyChar.ToString)
            e.Handled = True
        End If
    End Sub
    Private Sub ToolStripButtonReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonReset.Click

        clear()

    End Sub

    ''' <summary>
    ''' Restores the form to the saved settings, but blanks the account type and the three inbound
    ''' lookups. It then reloads the tax grid with the same wait form, timer and worker thread that
    ''' Load uses.
    ''' </summary>
    Private Sub clear()
        Me.cboAccountType.SelectedIndex = -1

        leInSurAcc.EditValue = ""
        leInRoundAcc.EditValue = ""
        leInDiscAcc.EditValue = ""

        Me.txtPLAccPrefix.Text = WELSALIX3x.getConfigPara("PLITEM_PRE")
        Me.txtPLAccRunningCode.Text = WELSALIX3x.getConfigPara("PLITEM_CODE")
        Me.cboParentAccCode.SelectedValue = WELSALIX3x.getConfigPara("PLITEM_PARENT")
        If WELSALIX3x.getConfigPara("PLITEM_FREEZE") = "on" Then
            chkFreezeIncrement.Checked = True
        Else
            chkFreezeIncrement.Checked = False
        End If


        populateDgwInputTax_layout()

        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

        populatingTaxList = True
        Me.Timer1.Enabled = True
        Me.Timer1.Start()

        Dim loadThread As New Threading.Thread(Sub()
                                                   populateDgwInputTax()
                                               End Sub)
        loadThread.Start()

    End Sub

    Private Sub cboAccountType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAccountType.SelectedIndexChanged
        Try
            ' Rebuilds the parent list for the newly selected type. Any exception is ignored, and
            ' the list is left as it was.
            acc_cls.populateParentAccountCode(cboParentAccCode, cboAccountType.SelectedValue)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub leDefItemSalesGL_EditValueChanged(sender As Object, e As EventArgs) Handles leDefItemPurchaseGL.EditValueChanged
        ' Choosing any non-empty default purchase GL blanks the item account prefix and running
        ' code. Choosing an empty one leaves them unchanged.
        Dim item_master_prefix As String = leDefItemPurchaseGL.EditValue.ToString
        If item_master_prefix <> "" Then
            txtPLAccPrefix.Text = ""
            txtPLAccRunningCode.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Polls until the worker has finished. It then stops the timer, copies each dt row into the
    ''' grid by position with a blank button cell, and closes the wait form.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If populatingTaxList = False Then

            Me.Timer1.Stop()

            For Each row As DataRow In dt.Rows
                dgwInputTax.Rows.Add(row.Item(0), row.Item(1), row.Item(2), row.Item(3), row.Item(4), "", row.Item(6), row.Item(7), row.Item(8), row.Item(9))
            Next
            SplashScreenManager.CloseForm(False)
        End If
    End Sub

End Class
