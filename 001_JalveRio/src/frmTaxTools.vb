' Shows inventory items with their tax settings in a grid and changes the tax flag, type, value or
' code in bulk, for every item, for one category, or only for the rows selected in the grid. Load
' restores the saved column widths, fills the grid through populateStocks, and then fills the
' tax-code and category combo boxes. Filtering, radio changes and updates rebuild the grid by
' calling populateStocks again. btnUpdate_Click builds one SET fragment, which either drives a
' single bulk UPDATE or is passed to updateSelectedRow for per-row updates. Column widths carry
' over between sessions as one pipe-separated setting, written when the form closes and split when
' it loads.
Imports System
Imports System.Data.SqlServerCe
Imports System.Data.Sql
Imports System.Data.SqlClient
Public Class frmTaxTools
    Dim populatingStocks As Boolean = False
    ''' <summary>
    ''' True while Load fills cboCategory, so the SelectedIndexChanged events raised by that filling
    ''' do not each reload the grid.
    ''' </summary>
    Dim populatingCategory As Boolean = False
    ''' <summary>
    ''' Widths for the five visible grid columns. Index 0 to 4 map to Name, Taxed, Type, Value and
    ''' Code. They are held as strings because they normally come from splitting the saved setting,
    ''' and they are converted when assigned to a column Width.
    ''' </summary>
    Dim columsize() As String = Nothing

    Private Sub frmTaxTools_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' An empty setting means no widths have been saved yet, so defaults are used. Otherwise
        ' the stored value must split into at least five parts, because populateStocks reads
        ' indexes 0 to 4.
        If My.Settings.frmTaxToolsHeaderColSize = "" Then
            columsize = {150, 50, 100, 50, 50}
        Else
            columsize = My.Settings.frmTaxToolsHeaderColSize.Split("|")
        End If

        ' This must run after columsize is set, since building the columns reads it. With no
        ' arguments the grid starts unfiltered.
        populateStocks()

        ' Both tax-code combos are filled from the same helper. cboTaxCode supplies the value
        ' written by updates, and cboFilterTaxCode supplies the value used to filter the grid.
        Dim cinvform As New clsInvForm(sqlceloc)
        cinvform.populateTaxCode(cboTaxCode)
        cinvform.populateTaxCode(cboFilterTaxCode)

        ' The guard is raised only around this fill, so later selection changes made by the user
        ' do reload the grid.
        populatingCategory = True
        cinvform.populateCategory(cboCategory)
        populatingCategory = False

    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns and rows from scratch and loads the current company's items.
    ''' Each non-empty argument adds one AND condition. Each empty argument drops its condition, so
    ''' a call with no arguments lists every item of the company that is not excluded by the offline
    ''' test.
    ''' </summary>
    Sub populateStocks(Optional ByVal categoryuuid As String = "", Optional ByVal itemcode As String = "", Optional ByVal tax_type As String = "", Optional ByVal tax_code As String = "")
        populatingStocks = True

        ' Columns are recreated on every call, so their widths come from columsize as read at
        ' Load. Any width the user has dragged since then is reset on each refresh.
        dgwInventory.Columns.Clear()
        dgwInventory.Rows.Clear()
        dgwInventory.Columns.Add("itemuuid", "")
        dgwInventory.Columns.Add("itemcode", "")
        dgwInventory.Columns.Add("tax_enabled", "")
        dgwInventory.Columns.Add("tax_type", "")
        dgwInventory.Columns.Add("tax_value", "")
        dgwInventory.Columns.Add("tax_code", "")
        dgwInventory.Columns("itemuuid").HeaderText = "itemuuid"
        ' The item key stays in the grid but is hidden. updateSelectedRow reads it to target each
        ' selected row.
        dgwInventory.Columns("itemuuid").Visible = False
        dgwInventory.Columns("itemcode").HeaderText = "Name"
        dgwInventory.Columns("itemcode").Width = columsize(0)
        ' Every column is read-only, so tax changes go only through the update controls and never
        ' through in-grid editing.
        dgwInventory.Columns("itemcode").ReadOnly = True
        dgwInventory.Columns("tax_enabled").HeaderText = "Taxed"
        dgwInventory.Columns("tax_enabled").Width = columsize(1)
        dgwInventory.Columns("tax_enabled").ReadOnly = True
        dgwInventory.Columns("tax_type").HeaderText = "Type"
        dgwInventory.Columns("tax_type").Width = columsize(2)
        dgwInventory.Columns("tax_type").ReadOnly = True
        dgwInventory.Columns("tax_value").HeaderText = "Value"
        dgwInventory.Columns("tax_value").Width = columsize(3)
        dgwInventory.Columns("tax_value").ReadOnly = True
        dgwInventory.Columns("tax_code").HeaderText = "Code"
        dgwInventory.Columns("tax_code").Width = columsize(4)
        dgwInventory.Columns("tax_code").ReadOnly = True

        Dim SQL As String
        Dim sqlcmd As SqlCommand = getCmd()
        ' Starts with no parameters, so only the conditions added below are bound.
        sqlcmd.Parameters.Clear()
        sqlcmd.Connection.Open()
        Dim sqlReader As SqlDataReader
        Dim filter As String = ""
        ' The item name is matched as a substring. For example, "ab" is bound as "%ab%", which
        ' matches "Cable" and "Abacus".
        If itemcode <> "" Then
            filter = filter & " and i.itemcode like @itemcode"
            sqlcmd.Parameters.AddWithValue("@itemcode", "%" & itemcode & "%")
        End If
        If tax_type <> "" Then
            filter = filter & " and i.tax_type = @tax_type "
            sqlcmd.Parameters.AddWithValue("@tax_type", tax_type)
        End If
        If tax_code <> "" Then
            ' The condition compares against the stored tax_code column of inventoryitem, not
            ' against the joined code text shown in the grid.
            filter = filter & " and i.tax_code = @tax_code "
            sqlcmd.Parameters.AddWithValue("@tax_code", tax_code)
        End If
        If categoryuuid <> "" Then
            filter = filter & " and i.categoryuuid = @categoryuuid "
            sqlcmd.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        End If
        SQL = ""
        ' The left join replaces the stored tax-code key with its readable code, and keeps items
        ' whose key has no match, which show an empty Code. Rows with offline '3' are left out.
        ' The "is null" test is needed because a NULL offline value would otherwise fail the <>
        ' comparison and drop the row.
        SQL = "select i.itemuuid, i.itemcode, i.tax_enabled, i.tax_type, i.tax_amount, tc.taxcode as tax_code from inventoryitem i left join taxcode tc on tc.taxcodeuuid = i.tax_code where i.companyid = @companyid " & filter & " and (i.offline <> '3' or i.offline is null);"
        ' Appending "" turns a Nothing company id into an empty string, so the parameter is never
        ' bound to Nothing.
        sqlcmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid & "")
        sqlcmd.CommandText = SQL
        sqlReader = sqlcmd.ExecuteReader()
        While sqlReader.Read()
            Dim row As String()

            ' tax_enabled is shown as "Yes" only when it reads "1". A 0, NULL or any other value
            ' shows "No". The Value column shows the stored tax_amount.
            row = New String() {sqlReader("itemuuid").ToString, sqlReader("itemcode").ToString, IIf(sqlReader("tax_enabled").ToString = "1", "Yes", "No"), sqlReader("tax_type").ToString, sqlReader("tax_amount").ToString, sqlReader("tax_code").ToString}

            dgwInventory.Rows.Add(row)
        End While
        sqlReader.Close()
        sqlcmd.Connection.Close()

        populatingStocks = False
    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        ' When the expired flag is set, nothing below runs and no data is changed.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim SQL As String
        ' Two conditions must both hold: a scope (all items or category) must be chosen, and at
        ' least one field must be ticked for change. Otherwise the click does nothing without any
        ' message.
        If (rdoAll.Checked = True Or rdoCategory.Checked = True) And (chkEnableTax.Checked = True Or chkTaxType.Checked = True Or chkTaxValue.Checked = True Or chkTaxCode.Checked = True) Then
            Dim answer As Microsoft.VisualBasic.MsgBoxResult = MsgBox("Please confirm if you want to update taxes now, system will backup your data, please restore from backup should any problems occur.", MsgBoxStyle.YesNo)
            If answer = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                'code to update
                frmBackingUp.ShowDialog()

                ' The backup dialog is shown modally first, so it finishes before any UPDATE runs.
                Dim sqlcmd As SqlCommand = getCmd()
                sqlcmd.Parameters.Clear()

                sqlcmd.Connection.Open()
                SQL = ""

                ' Starts at 0, so any combo text other than exactly "Yes" writes 0.
                Dim tax_enabled As Integer = 0
                Dim updatestr As String = ""
                Dim filter As String = ""

                If chkEnableTax.Checked = True Then
                    If cboEnableTax.Text = "Yes" Then
                        tax_enabled = 1
                    End If
                    ' Each fragment starts with a comma because the SET clause always opens with
                    ' offline = '2'. For example, ticking Taxed ("Yes") and Type gives "set
                    ' offline = '2'  , tax_enabled = '1'  , tax_type = @tax_type".
                    updatestr = updatestr & " , tax_enabled = '" & tax_enabled & "' "
                End If

                If chkTaxType.Checked = True Then
                    updatestr = updatestr & " , tax_type = @tax_type "
                End If

                If chkTaxValue.Checked = True Then
                    ' Val reads the leading number of the text. "12.5%" gives 12.5, and
                    ' non-numeric or empty text gives 0.
                    updatestr = updatestr & " , tax_amount = '" & Val(txtTaxValue.Text) & "' "
                End If

                If chkTaxCode.Checked = True Then
                    updatestr = updatestr & " , tax_code = @tax_code "
                End If

                ' Both parameters are bound whether or not updatestr refers to them. A Nothing
                ' tax-code selection becomes an empty string.
                sqlcmd.Parameters.AddWithValue("@tax_type", cboTaxType.Text)
                sqlcmd.Parameters.AddWithValue("@tax_code", CStr(cboTaxCode.SelectedValue) & "")

                If rdoAll.Checked = True Then
                    If chkSelection.Checked = True Then
                        ' updateSelectedRow builds and opens its own command from the same
                        ' updatestr, and refreshes the grid itself.
                        updateSelectedRow(updatestr)
                    Else
                        ' Unlike the grid query, this statement has no companyid condition, so it
                        ' changes every inventoryitem row not excluded by the offline test, and
                        ' marks each of them with offline '2'.
                        SQL = "update inventoryitem set offline = '2' " & updatestr & " where (offline <> '3' or offline is null);"
                        sqlcmd.CommandText = SQL
                        sqlcmd.ExecuteNonQuery()

                        ' The refresh is unfiltered, matching the all-items scope just updated.
                        populateStocks()
                    End If

                ElseIf rdoCategory.Checked = True And cboCategory.SelectedValue <> "" Then
                    If chkSelection.Checked = True Then
                        updateSelectedRow(updatestr)
                    Else
                        ' Restricts the bulk update to the category currently chosen in
                        ' cboCategory. If no category is chosen, neither branch runs.
                        filter = " and categoryuuid = @categoryuuid "
                        sqlcmd.Parameters.AddWithValue("@categoryuuid", CStr(cboCategory.SelectedValue))
                        SQL = "update inventoryitem set offline = '2' " & updatestr & " where (offline <> '3' or offline is null) " & filter & ";"
                        sqlcmd.CommandText = SQL
                        sqlcmd.ExecuteNonQuery()

                        ' Reloads the grid for the same category that was just updated.
                        populateStocks(CStr(cboCategory.SelectedValue))
                    End If

                End If

                sqlcmd.Connection.Close()

                ' This runs whenever the user confirmed, even when the category branch ran no
                ' statement.
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the SET fragment from btnUpdate_Click to each selected grid row, one UPDATE per row.
    ''' Rows are identified by the hidden itemuuid column. The same offline '2' marking and offline
    ''' '3' exclusion apply as in the bulk update.
    ''' </summary>
    Sub updateSelectedRow(ByVal updateStr As String)
        Dim SQL As String
        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Parameters.Clear()
        sqlcmd.Parameters.AddWithValue("@tax_type", cboTaxType.Text)
        sqlcmd.Parameters.AddWithValue("@tax_code", CStr(cboTaxCode.SelectedValue) & "")
        ' Added once with a placeholder, so the loop below only swaps its value for each row.
        sqlcmd.Parameters.AddWithValue("@itemuuid", "")

        sqlcmd.Connection.Open()

        Dim itemuuid As String

        ' Promotes cell selection to whole-row selection. A row counts as chosen when any of its
        ' cells is selected.
        For Each dgvcell As DataGridViewCell In dgwInventory.SelectedCells
            dgwInventory.Rows(dgvcell.RowIndex).Selected = True
        Next

        SQL = ""
        For Each row As DataGridViewRow In dgwInventory.SelectedRows
            itemuuid = dgwInventory.Item("itemuuid", row.Index).Value.ToString
            ' The statement text is the same for every row. Only the bound @itemuuid changes.
            SQL = "update inventoryitem set offline = '2' " & updateStr & " where (offline <> '3' or offline is null) and itemuuid = @itemuuid;"
            sqlcmd.Parameters("@itemuuid").Value = itemuuid
            sqlcmd.CommandText = SQL
            sqlcmd.ExecuteNonQuery()
        Next

        sqlcmd.Connection.Close()
        ' The refresh reapplies the category combo and all three filter fields, whichever scope
        ' radio is checked.
        populateStocks(cboCategory.SelectedValue, txtFilterItemName.Text, cboFilterTaxType.Text, cboFilterTaxCode.Text)
    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        If populatingCategory = False Then
            ' Passes the chosen category's key, so the grid shows only that category.
            populateStocks(cboCategory.SelectedValue)
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires when the button is cleared as well as when it is set. Switching scope
    ''' therefore also reloads the unfiltered grid.
    ''' </summary>
    Private Sub rdoAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoAll.CheckedChanged
        populateStocks()
    End Sub

    Private Sub rdoCategory_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoCategory.CheckedChanged
        ' With no category chosen, the grid keeps its current contents.
        If cboCategory.SelectedValue <> "" Then
            populateStocks(cboCategory.SelectedValue)
        End If
    End Sub

    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click
        dgwInventory.SelectAll()
    End Sub

    Private Sub btnFilter_Click(sender As System.Object, e As System.EventArgs) Handles btnFilter.Click
        ' Every filter field is applied together with the category combo. Empty fields drop their
        ' conditions inside populateStocks.
        populateStocks(cboCategory.SelectedValue, txtFilterItemName.Text, cboFilterTaxType.Text, cboFilterTaxCode.Text)
    End Sub

    Private Sub btnInvertSelection_Click(sender As System.Object, e As System.EventArgs) Handles btnInvertSelection.Click
        ' Cell selection is first turned into row selection, so the flip below works on whole
        ' rows.
        For Each dgvcell As DataGridViewCell In dgwInventory.SelectedCells
            dgwInventory.Rows(dgvcell.RowIndex).Selected = True
        Next

        ' Flips each row. For example, with three rows and one cell selected in row 1, rows 0 and
        ' 2 end up selected.
        For i As Integer = 0 To dgwInventory.RowCount - 1
            If dgwInventory.Rows(i).Selected = True Then
                dgwInventory.Rows(i).Selected = False
            Else
                dgwInventory.Rows(i).Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the whole taxcode table with the fixed set of rows in the script below, then
    ''' reloads both tax-code combos.
    ''' </summary>
    Private Sub btnPopulateTaxCode_Click(sender As System.Object, e As System.EventArgs) Handles btnPopulateTaxCode.Click

        Dim SQL As String = "INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (1,'Supply','MY','1011e3b0-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','SR',6,'Standard-rated supplies with GST Charged.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (3,'Supply','MY','1011e586-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','ZRL',0,'Local supply of goods or services which are subject to z',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (5,'Supply','MY','1011e6a8-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','ZRE',0,'Exportation of goods or services which are subject to zero rated supplies.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (7,'Supply','MY','1011e7d4-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','ES43',0,'Incidental Exempt supplies.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (9,'Supply','MY','1011e95a-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','DS',6,'Deemed supplies (e.g. transfer ordisposal of business assets without consideration)',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (11,'Supply','MY','1011eaa4-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','OS',0,'Out-of-scope supplies.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (13,'Supply','MY','1011eb8a-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','ES',0,'Exempt supplies under GST',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (15,'Supply','MY','1011ec5c-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','RS',0,'Relief supply under GST',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (17,'Supply','MY','1011ed38-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','GS',0,'Disregardedsupplies.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (19,'Supply','MY','1011ee0a-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','AJS',0,'Any adjustment made to Output Tax e.g : Longer period  adjustment, Bad Debt recover, outstanding invoice > 6 months, & other output tax adjustments.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (21,'Purchase','MY','1011ef68-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','TX',6,'Purchases with GST incurred at 6% and directly attributable to taxable supplies.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (23,'Purchase','MY','1011f080-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','IM',6,'Import of goods with GST incurred.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (25,'Purchase','MY','1011f15c-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','IS',0,'Imports under special scheme with no GST incurred (e.g. Approved Trader Scheme, ATMS Scheme)',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (27,'Purchase','MY','1011f238-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','BL',6,'Purchases with GST incurred but not claimable(Disallowance of Input Tax)(e.g. medicalexpenses for staff)',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (29,'Purchase','MY','1011f314-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','NR',0,'Purchase from non GST-registered supplier with no GST incurred',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (31,'Purchase','MY','1011f3f0-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','ZP',0,'Purchase from GST-registered supplier with no GST incurred. (e.g. supplier provides transportation of goods that qualify as international services)',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (33,'Purchase','MY','1011f54e-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','EP',0,'Purchases exempted from GST. E.g. purchase of residential property or financial services',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (35,'Purchase','MY','1011f634-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','OP',0,'Purchase transactions which is out of the scope of GST legislation (e.g. purchase of goods overseas)',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (37,'Purchase','MY','1011f706-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','TX-E43',6,'Purchase with GST incurred directly attribut able to incidental exempt supplies',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (39,'Purchase','MY','1011f7ec-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','TX-N43',6,'Purchase with GST incurred directly attribut able to non-incidental exempt supplies.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (41,'Purchase','MY','1011f8f0-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','TX-RE',6,'Purchase with GST incurred that is not directly attribut able to taxable or exempt supplies.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (43,'Purchase','MY','1011f9cc-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','GP',0,'Purchase transactions which disregarded under GST legislation (e.g. purchase WITHIN GST GROUP registration)',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (45,'Purchase','MY','1011fb5c-60a4-11e4-8809-57ab53a12e02','GST','Goods And Services Tax (Malaysia)','AJP',6,'ANY adjustment made TO Input Tax e.g.: Bad Debt Relief & other input tax adjustment.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (46,'Supply','MY','560fc449-d6c8-11e4-9ee4-c81f66cd03af','GST','Goods And Services Tax (Malaysia)','ST',6,'Standard-rated supplies with GST Charged.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (47,'Supply','MY','7042f95e-f39a-11e4-9ee4-c81f66cd03af','GST','Goods And Services Tax (Malaysia)','SO',6,'Standard-rated supplies with GST Charged.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (48,'Supply','MY','7042fefb-f39a-11e4-9ee4-c81f66cd03af','GST','Goods And Services Tax (Malaysia)','SL',6,'Standard-rated supplies with GST Charged.',0);INSERT INTO [taxcode] ([taxcodeid],[listing_type],[countrycode],[taxcodeuuid],[taxtype],[desc],[taxcode],[taxpercentage],[taxcodedesc],[offline]) VALUES (64,'Supply','MY','8165153f-151c-11e7-a811-c81f66cd03af','GST','Goods And Services Tax (Malaysia)','SR_i',6,'Standard-rated supplies with GST Charged.',0);"

        Dim record() As String
        ' Splitting on ";" gives one INSERT per piece. The text after the final ";" is an empty
        ' piece, which is skipped below. This split relies on no value in the script containing a
        ' semicolon.
        record = SQL.Split(";")

        Dim sqlcmd As SqlCommand = getCmd()
        sqlcmd.Connection.Open()
        ' The delete has no condition, so every existing tax code is removed before the inserts.
        sqlcmd.CommandText = "delete from taxcode"
        sqlcmd.ExecuteNonQuery()

        For Each recordsql As String In record
            ' Skips the empty trailing piece. Each statement runs on its own, and nothing here
            ' groups the delete and inserts together, so a failing insert stops the loop with only
            ' the earlier rows in place.
            If recordsql <> "" Then
                sqlcmd.CommandText = recordsql
                sqlcmd.ExecuteNonQuery()
            End If
        Next

        sqlcmd.Connection.Close()

        Dim cinvform As New clsInvForm(sqlceloc)
        ' The combos are refilled so the rows just inserted can be chosen for updates and filters.
        cinvform.populateTaxCode(cboTaxCode)
        cinvform.populateTaxCode(cboFilterTaxCode)
    End Sub

    Private Sub frmTaxTools_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim width1 As Integer = dgwInventory.Columns("itemcode").Width
        Dim width2 As Integer = dgwInventory.Columns("tax_enabled").Width
        Dim width3 As Integer = dgwInventory.Columns("tax_type").Width
        Dim width4 As Integer = dgwInventory.Columns("tax_value").Width
        Dim width5 As Integer = dgwInventory.Columns("tax_code").Width

        ' Widths are joined in the same order that Load splits them back into columsize, for
        ' example "150|50|100|50|50".
        My.Settings.frmTaxToolsHeaderColSize = width1.ToString & "|" & width2.ToString & "|" & width3.ToString & "|" & width4.ToString & "|" & width5.ToString
        My.Settings.Save()
    End Sub
End Class
