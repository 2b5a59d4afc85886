' Shows a searchable grid of point-of-sale receipts with their payment amounts and lets the user
' pick one, leaving its posuuid in selectedposuuid. Callers set the public filter fields before
' the form loads. The Load handler then calls populateReceipts, which builds one SQL query from
' whichever filter applies, fills a DataTable and binds it to the grid. The loadingSetitngs flag
' is shared by the handlers so that work done during load does not trigger saving. Changing the
' unpaid-only checkbox stores the preference and closes the form, and clicking a data row also
' closes it.
Imports System.Data
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql
Imports ixlavel.WelsalixOnline

Public Class frmMatchedReceipts3x
    ''' <summary>
    ''' These are filter inputs set before the form is shown. transnoQ is matched anywhere inside
    ''' pos.transno, and transnoTagQ anywhere inside pos_attach.attach_dtl.
    ''' </summary>
    Public transnoQ As String = ""
    Public transnoTagQ As String = ""
    ''' <summary>
    ''' This holds the result of the pick and stays empty unless a data row is clicked.
    ''' </summary>
    Public selectedposuuid As String = ""
    Public customeruuid As String = ""
    ''' <summary>
    ''' This is True while Load applies stored state, so the checkbox and layout handlers ignore the
    ''' events that Load raises.
    ''' </summary>
    Dim loadingSetitngs As Boolean = False

    Private Sub frmMatchedReceipts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadingSetitngs = True
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        chkShowMatchUnpaidOnly.Checked = WELSALIXAdmin3x.varShowMatchUnpaidOnly

        ' With every filter empty and unpaid-only off, none of the query branches in
        ' populateReceipts would apply, so nothing is loaded.
        If (transnoQ = "" And transnoTagQ = "" And customeruuid = "") And WELSALIXAdmin3x.varShowMatchUnpaidOnly = False Then
            clsTopMostMessageBox.Show("", "Please provide filter text to narrow down the search.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        populateReceipts()
        loadingSetitngs = False
    End Sub


    Public Sub populateReceipts()
        Dim myCmd As SqlCommand = getCmd()
        myCmd.Connection.Open()

        ' Rows are added by position, so this column order must match the rowString indices below.
        ' Amount is typed Double, so the text put into it is converted and the grid sorts it as a
        ' number.
        Dim headers As New DataTable
        headers.Columns.Add("Trans No")
        headers.Columns.Add("posuuid")
        headers.Columns.Add("Date")
        headers.Columns.Add("Amount", Type.GetType("System.Double"))
        headers.Columns.Add("tableName")
        headers.Columns.Add("comname")

        Dim lay As New clsLayoutSetting(SettingLoc)
        Dim joinString As String = ""
        Dim selectString As String = ""
        ' An optional column costs a join only when the saved layout shows it. Otherwise a
        ' constant empty column keeps the reader schema the same, so myR("tablename") and
        ' myR("comname") always resolve.
        If lay.getColumnProperties(clsLayoutSetting.GridName.MatchedReceipt, "tableName", "visible") = "true" Then
            selectString &= " , coalesce(pl.pos_layout_name, '') as tablename "
            joinString &= " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_type = 'tbl' "
        Else
            selectString &= " , '' as tablename "
        End If

        If lay.getColumnProperties(clsLayoutSetting.GridName.MatchedReceipt, "comname", "visible") = "true" Then
            selectString &= " , coalesce(c.comname, '') as comname "
            joinString &= " Left Join customer c On c.customeruuid = pos.customeruuid "
        Else
            selectString &= " , '' as comname "
        End If

        Dim whereString As String = ""
        ' Branch order sets precedence: customeruuid first, then unpaid-only, then transaction
        ' number, then tag. Only the first matching branch builds the query, and each branch
        ' restricts to the current company.
        If Not customeruuid = "" Then
            whereString = " pos.companyid=" & WELSALIX3x.companyid
            If Not transnoQ = "" Then
                whereString = whereString & " and pos.transno like @transnoQ "
                ' The wildcards go into the parameter value rather than the SQL text. For example,
                ' transnoQ "12" becomes "%12%" and matches "A0123". Only the company id is
                ' concatenated into the text.
                myCmd.Parameters.AddWithValue("@transnoQ", "%" & transnoQ & "%")
            End If

            myCmd.CommandText = "Select COALESCE(pos.transno,'') as transno, COALESCE(pos.posuuid,'') as posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20),'') as transdate, COALESCE(pp.amount,0) as amount " & selectString & "From pos Left Join pos_payment pp On pos.posuuid = pp.posuuid " & joinString & "where " & whereString
        ElseIf WELSALIXAdmin3x.varShowMatchUnpaidOnly Then
            If Not transnoQ = "" Then
                whereString = whereString & " and pos.transno like @transnoQ "
                myCmd.Parameters.AddWithValue("@transnoQ", "%" & transnoQ & "%")
            End If

            ' This keeps only payments where paidamount is below amount and the sale's void flag
            ' is zero, empty or null. whereString is either empty or starts with " and", so it is
            ' appended directly.
            myCmd.CommandText = "Select COALESCE(pos.transno,'') as transno, COALESCE(pos.posuuid,'') as posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20),'') as transdate, COALESCE(pp.amount,0) as amount " & selectString & "From pos Left Join pos_payment pp On pos.posuuid = pp.posuuid " & joinString & "where pos.companyid=" & WELSALIX3x.companyid & " and pp.paidamount < pp.amount and (pos.void = 0 OR pos.void IS NULL OR pos.void = '') " & whereString
        ElseIf Not transnoQ = "" Then
            myCmd.Parameters.AddWithValue("@transnoQ", "%" & transnoQ & "%")
            myCmd.CommandText = "Select COALESCE(pos.transno,'') as transno, COALESCE(pos.posuuid,'') as posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20),'') as transdate, COALESCE(pp.amount,0) as amount " & selectString & "From pos Left Join pos_payment pp On pos.posuuid = pp.posuuid " & joinString & "where pos.transno like @transnoQ and pos.companyid=" & WELSALIX3x.companyid
        ElseIf Not transnoTagQ = "" Then
            myCmd.Parameters.AddWithValue("@transnoTagQ", "%" & transnoTagQ & "%")
            ' The attachments join lets the tag text be searched in attach_dtl, and attachments
            ' whose offline flag is 3 are skipped.
            myCmd.CommandText = "Select COALESCE(pos.transno,'') as transno, COALESCE(pos.posuuid,'') as posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20),'') as transdate, COALESCE(pp.amount,0) as amount " & selectString & "From pos Left Join pos_payment pp On pos.posuuid = pp.posuuid left join pos_attach pa on pos.posuuid = pa.posuuid " & joinString & "where pa.attach_dtl like @transnoTagQ and (pa.offline !=3 or pa.offline='' or pa.offline is null) and pos.companyid=" & WELSALIX3x.companyid
        End If

        ' The finished query text passes through t_my_select before it runs.
        myCmd.CommandText = t_my_select(myCmd.CommandText)

        Dim myR As SqlDataReader = myCmd.ExecuteReader

        Dim row As String()
        Do While myR.Read
            Dim rowString(5) As String
            rowString(0) = myR("transno").ToString
            rowString(1) = myR("posuuid").ToString
            rowString(2) = myR("transdate").ToString
            ' Val reads the leading number, so an amount of 12.5 becomes "12.50" and a non-numeric
            ' value becomes "0.00".
            rowString(3) = CDbl(Val(myR("amount"))).ToString("0.00")
            rowString(4) = myR("tablename").ToString
            rowString(5) = myR("comname").ToString
            row = rowString

            headers.Rows.Add(row)
        Loop
        myR.Close()
        myCmd.Connection.Close()

        gcMatchedReceipts.DataSource = headers
        gcMatchedReceipts.RefreshDataSource()
        gvMatchedReceipts.RefreshData()

        ' These defaults are set first and lay.loadSetting runs afterwards, so any saved layout
        ' values it applies take precedence.
        gvMatchedReceipts.OptionsView.ShowAutoFilterRow = True
        gvMatchedReceipts.Columns("Trans No").Width = 80
        gvMatchedReceipts.Columns("Trans No").Caption = "Trans No"
        gvMatchedReceipts.Columns("Trans No").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        ' posuuid is hidden and kept out of the customization form, but RowClick still reads it
        ' from the data row.
        gvMatchedReceipts.Columns("posuuid").Visible = False
        gvMatchedReceipts.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False
        gvMatchedReceipts.Columns("Date").Width = 130
        gvMatchedReceipts.Columns("Date").Caption = "Date"
        gvMatchedReceipts.Columns("Date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvMatchedReceipts.Columns("Amount").Width = 70
        gvMatchedReceipts.Columns("Amount").Caption = "Amount"
        gvMatchedReceipts.Columns("Amount").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvMatchedReceipts.Columns("tableName").Width = 70
        gvMatchedReceipts.Columns("tableName").Caption = "Table"
        gvMatchedReceipts.Columns("tableName").Visible = False
        gvMatchedReceipts.Columns("tableName").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvMatchedReceipts.Columns("comname").Width = 70
        gvMatchedReceipts.Columns("comname").Caption = "Contact"
        gvMatchedReceipts.Columns("comname").Visible = False
        gvMatchedReceipts.Columns("comname").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        lay.loadSetting(gvMatchedReceipts, clsLayoutSetting.GridName.MatchedReceipt)

        ' With this permission set, the user cannot show or hide any column.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each i As DevExpress.XtraGrid.Columns.GridColumn In gvMatchedReceipts.Columns
                i.OptionsColumn.AllowShowHide = False
            Next
        End If
    End Sub

    Private Sub chkShowUnpaid_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowMatchUnpaidOnly.CheckedChanged
        ' This is skipped while Load sets Checked from the stored preference. Otherwise the form
        ' would save the setting and close itself as it opens.
        If Not loadingSetitngs Then
            WELSALIXAdmin3x.varShowMatchUnpaidOnly = chkShowMatchUnpaidOnly.Checked
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
            ' The form closes with selectedposuuid left as it was, so no receipt is picked.
            Me.Close()
        End If
    End Sub

    Private Sub gvMatchedReceipts_ColumnPositionChanged(sender As Object, e As EventArgs) Handles gvMatchedReceipts.ColumnPositionChanged
        ' Each move rewrites the whole saved layout for this grid, but not while loading.
        If loadingSetitngs Then Exit Sub
        Dim lay As New clsLayoutSetting(SettingLoc)
        lay.saveLayout(gvMatchedReceipts, clsLayoutSetting.GridName.MatchedReceipt)
    End Sub

    Private Sub gvMatchedReceipts_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvMatchedReceipts.ColumnWidthChanged
        ' The same save as for column moves runs after each resize, skipped during loading.
        If loadingSetitngs Then Exit Sub
        Dim lay As New clsLayoutSetting(SettingLoc)
        lay.saveLayout(gvMatchedReceipts, clsLayoutSetting.GridName.MatchedReceipt)
    End Sub

    Private Sub gvMatchedReceipts_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvMatchedReceipts.RowClick
        ' Negative row handles belong to non-data rows such as the auto filter row, so clicking
        ' them does nothing. GetSelectedRows(0) takes the first selected data row.
        If e.RowHandle >= 0 And gvMatchedReceipts.SelectedRowsCount > 0 Then
            selectedposuuid = gvMatchedReceipts.GetDataRow(gvMatchedReceipts.GetSelectedRows(0))("posuuid")
            Me.Close()
        End If
    End Sub
End Class
