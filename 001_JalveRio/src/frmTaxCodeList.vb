' Lists tax codes, excluding those whose offline value is 3, together with each code's GL account
' mapping, in a grid where only the GL account column is left editable and is picked through an
' account-code lookup. The load handler binds the data table, including hidden columns such as
' taxcodeuuid, taxpercentage and taxcode_glacc_uuid, which the save handler later reads row by
' row. On save, every row with a chosen GL account is written back: an existing mapping is
' updated, and a missing one is inserted with a new GUID. The form then shows a confirmation and
' closes.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient
Imports ixlavel

Public Class frmTaxCodeList
    Public selectedTaxCode As String = ""
    Public selectedtaxcodeuuid As String = ""
    Public selectedDesc As String = ""

    Private Sub frmTaxCodeList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The left join keeps tax codes that have no GL mapping yet; for them glaccuuid and
        ' taxcode_glacc_uuid come back empty, and btnSave_Click uses that emptiness to choose
        ' insert over update.
        Dim sql = "SELECT t.taxcodeid,t.listing_type,t.countrycode,t.taxcodeuuid,t.taxtype,t.taxcode,t.[desc],t.taxpercentage,t.taxcodedesc, tg.glaccuuid, tg.taxcode_glacc_uuid FROM taxcode t left join taxcode_glacc tg on tg.taxcodeuuid = t.taxcodeuuid where t.offline <> 3 Order by t.listing_type, t.taxcode"
        sql = tsql_mysql.t_my_select(sql)
        Dim da As SqlDataAdapter = getAdp(sql)
        Dim dt As New DataTable

        Try
            ' If the fill fails, the message is shown and the grid binds to the empty table, so a
            ' later save loops over zero rows.
            da.Fill(dt)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        gcTax.DataSource = dt

        Dim col As GridColumn
        ' Every column is hidden first, and only the four fields below are shown again; glaccuuid
        ' is the only one not marked read-only.
        For Each col In gvTax.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "taxcode"
                    col.Visible = True
                    col.Caption = "Tax Code"
                    col.OptionsColumn.AllowEdit = False
                Case "listing_type"
                    col.Visible = True
                    col.Caption = "Listing Type"
                    col.OptionsColumn.AllowEdit = False
                Case "taxcodedesc"
                    col.Visible = True
                    col.Caption = "Description"
                    col.OptionsColumn.AllowEdit = False
                Case "glaccuuid"
                    col.Visible = True
                    col.Caption = "Tax GL"
                    Dim genDB2 As New genDS(DB)
                    Dim rptDB2 As New clsReportDB
                    Dim accSql As String = rptDB2.getDataTableSQL("Account Code", "", "")
                    ' The account list is loaded into the shared sysDS under the name
                    ' "AccountCode", which the lookup editor binds to next.
                    genDB2.loadTableSQL(sysDS, genDS.databaseType.welsalix, accSql, "AccountCode", False)

                    Dim rle As New RepositoryItemGridLookUpEdit
                    Dim rlev As New GridView
                    rle.View = rlev
                    ' The cell stores the account's glaccuuid while showing its GLacc text.
                    rle.DataSource = sysDS.Tables("AccountCode")
                    rle.DisplayMember = "GLacc"
                    rle.ValueMember = "glaccuuid"
                    rle.Name = "acccode"
                    rle.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
                    rle.ImmediatePopup = True
                    rle.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                    rle.PopulateViewColumns()
                    rle.NullText = ""

                    rlev.RefreshData()
                    rlev.OptionsView.ShowAutoFilterRow = True
                    rlev.OptionsView.RowAutoHeight = True
                    ' The dropdown shows only GLacc, sorted ascending, and accdesc.
                    For Each column As GridColumn In rlev.Columns
                        column.Visible = False
                        Select Case column.FieldName
                            Case "GLacc"
                                column.Visible = True
                                column.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                            Case "accdesc"
                                column.Visible = True
                        End Select
                    Next
                    rle.NullText = ""

                    col.ColumnEdit = rle
            End Select
        Next
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim cmd = getCmd()

        cmd.Connection.Open()
        ' Rows with an empty GL cell are skipped, so clearing a cell never removes an existing
        ' mapping.
        For i As Integer = 0 To gvTax.RowCount - 1
            Dim dr As DataRow = gvTax.GetDataRow(i)
            If dr("glaccuuid").ToString <> "" Then
                Dim sql As String = ""
                ' The same command object is reused for every row, so parameters from the previous
                ' row must be cleared first.
                cmd.Parameters.Clear()
                ' For example, a row loaded with a mapping uuid is updated and its offline flag
                ' set to '2'. A row without one is inserted as type 'Percentage', with amount
                ' taken from taxpercentage and offline '1'.
                If dr("taxcode_glacc_uuid").ToString <> "" Then
                    sql = "update taxcode_glacc set glaccuuid = @glaccuuid, offline = '2' where taxcode_glacc_uuid = @taxcode_glacc_uuid"
                    cmd.Parameters.AddWithValue("@glaccuuid", dr("glaccuuid").ToString())
                    cmd.Parameters.AddWithValue("@taxcode_glacc_uuid", dr("taxcode_glacc_uuid").ToString())
                Else
                    sql = "insert into taxcode_glacc(taxcode_glacc_uuid, companyid, listing_type, taxcodeuuid, glaccuuid, type, amount, claimable, [active], [default], offline) values('" & Guid.NewGuid.ToString() & "', @companyid, @listing_type, @taxcodeuuid, @glaccuuid, " & "'Percentage', @amount, '0', '0', '0', '1')"
                    cmd.Parameters.AddWithValue("@companyid", CStr(WELSALIX3x.companyid))
                    cmd.Parameters.AddWithValue("@listing_type", dr("listing_type").ToString())
                    cmd.Parameters.AddWithValue("@taxcodeuuid", dr("taxcodeuuid").ToString())
                    cmd.Parameters.AddWithValue("@glaccuuid", dr("glaccuuid").ToString())
                    cmd.Parameters.AddWithValue("@amount", dr("taxpercentage").ToString())
                End If
                ' Both update and insert text pass through tsql_mysql.t_my_insert, as the select
                ' text did on load.
                sql = tsql_mysql.t_my_insert(sql)
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
        Next

        cmd.Connection.Close()
        Dim f As New frmTopMsgBox
        f.showMsg("Tax settings saved.", True, "Ok", True, "", False, "", False, 1300, False, True)
        Me.Close()
    End Sub
End Class
