' A single form edits one of five company-scoped lookup tables in a DevExpress grid, and the
' table_available value passed to the constructor chooses which one. The constructor stores that
' choice and sets the window title. Load queries the matching rows into a DataTable, binds it,
' allows adding and deleting rows, and sets up the visible columns and editors for that table.
' Deleting a grid row runs RowDeleting, which issues a DELETE at once; ingredients are first
' checked against ingredtl. Save pushes the whole bound table back through
' GenerateSQL.syncDatatable_database with a company criterion and closes the form.
Imports Winsoft.Ocr
Imports DevExpress.XtraEditors.Repository
Imports ixlavel
Public Class frmGeneralTable

    Private populatingContactSource As Boolean = False
    Private selectedContactSourceuuid As String = ""
    Private contactSourceDT As New DataTable
    ''' <summary>
    ''' Each member stands for one database table with its own key column, and the same member
    ''' drives the Select Case blocks in the constructor, Load, RowDeleting and btnSave_Click.
    ''' </summary>
    Public Enum table_available
        crm_my_calls_source = 0
        event_category = 1
        ingre = 2
        Shipping_method = 3
        utilities_type = 4
    End Enum
    ''' <summary>
    ''' Set only in the constructor, so it is fixed before Load runs and stays the same for the life
    ''' of the form.
    ''' </summary>
    Private table_type As table_available

#Region "General Function"
    ''' <summary>
    ''' Load attaches this to the grid's RowDeleting event, so a deleted row is removed from the
    ''' database immediately, not at Save. The DELETE is built from the row and the key column of
    ''' the current table; for ingredients an in-use row is cancelled, and the grid keeps it.
    ''' </summary>
    Public Sub RowDeleting(ByVal sender As Object, e As DevExpress.Data.RowDeletingEventArgs)
        Dim dr As DataRowView = CType(e.Row, DataRowView)
        Dim delsql As String
        Select Case table_type
            Case table_available.crm_my_calls_source
                delsql = GenerateSQL.BuildDeleteSQL(dr.Row, "sourceuuid", -1)
            Case table_available.event_category
                delsql = GenerateSQL.BuildDeleteSQL(dr.Row, "event_catuuid", -1)
            Case table_available.ingre
                ' Looks for live ingredtl rows whose ingreuuid matches this ingredient's key; a
                ' True result means the row is still referenced.
                Dim indatarow = checkDataInUse("ingredtl", "ingreuuid", CStr(dr.Row.Item("ingreuuid")))
                If Not indatarow Then
                    delsql = GenerateSQL.BuildDeleteSQL(dr.Row, "ingreuuid", -1)
                Else
                    ' Cancelling keeps the row in the grid and leaves delsql unassigned.
                    e.Cancel = True
                End If

            Case table_available.Shipping_method
                delsql = GenerateSQL.BuildDeleteSQL(dr.Row, "shipping_uuid", -1)
            Case table_available.utilities_type
                delsql = GenerateSQL.BuildDeleteSQL(dr.Row, "utiltypeuuid", -1)
        End Select
        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' In Visual Basic a Nothing string compares equal to "", so the cancelled ingredient case,
        ' where delsql was never assigned, runs no command.
        If Not delsql = "" Then
            cmd.CommandText = delsql
            ' The connection is opened only around the single ExecuteNonQuery and closed straight
            ' after.
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Counts the rows in targetTable whose targetColumn equals targetuuid, leaving out rows with
    ''' offline = '3', which every query here treats as deleted. The table and column names are
    ''' joined into the SQL text; only the value is a parameter. If the count is 2, for example, the
    ''' user is warned and True is returned, so RowDeleting cancels.
    ''' </summary>
    Private Function checkDataInUse(targetTable As String, targetColumn As String, targetuuid As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(*) from " & targetTable & " where " & targetColumn & " = @targetuuid and (offline != '3' or offline is null);"
        ' A Nothing uuid is sent as an empty string, so the parameter always has a value.
        cmd.Parameters.AddWithValue("@targetuuid", If(targetuuid, ""))
        Dim indatarow As Integer = CInt(cmd.ExecuteScalar())
        cmd.Connection.Close()
        If indatarow > 0 Then
            ' The warning is shown here, so callers only need to act on the return value.
            Dim guimsg As New frmTopMsgBox : guimsg.showMsg("Data cannot be deleted because it is in use.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return True
        End If
        Return False
    End Function
#End Region

    Private Sub frmContactSource_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Window stacking follows the shared admin TopMost setting.
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Dim tbl As DataTable
        Dim title As String
        ' The first pass only loads data and picks the grid caption. Each defined table_available
        ' value has a branch, so tbl and title are set for any of them.
        Select Case table_type
            Case table_available.crm_my_calls_source
                Dim csc As New clsContact3x
                tbl = csc.getCustomerSourceDT()
                tbl.TableName = "crm_my_calls_source"
                title = "Contact Source"
            Case table_available.event_category
                Dim cc As New clsContact3x
                tbl = New DataTable
                ' This table filters on company_id, while the others use companyid; btnSave_Click
                ' uses the same column name for its criterion.
                Dim sql As String = "select event_catuuid, category_desc, bgcolor from event_category where (offline <> '3' or offline is null) and company_id='" & WELSALIX3x.companyid & "';"
                Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
                adp.Fill(tbl)
                tbl.TableName = "event_category"
                title = "Event Category"
            Case table_available.ingre
                tbl = New DataTable
                ' The usage column is written in bracketed T-SQL form, and the statement passes
                ' through t_my_select before the adapter runs it.
                Dim sql As String = "SELECT ingreuuid, ingrename, " & "[usage]" & ", unituuid, unitname, remark FROM ingre where (offline <> '3' or offline is null) and companyid='" & WELSALIX3x.companyid & "';"
                sql = ixlavel.tsql_mysql.t_my_select(sql)
                Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
                adp.Fill(tbl)
                tbl.TableName = "ingre"
                title = "Ingredients"
            Case table_available.Shipping_method
                tbl = New DataTable
                ' Keeps rows whose datedelete is null or before a fixed cutoff date, as well as
                ' not being marked offline '3'.
                Dim sql As String = "select shipping_uuid, description from shipping_method where companyid = '" & WELSALIX3x.companyid & "' and (datedelete < '1950-01-01' or datedelete is null) and (offline <> '3' or offline is null);"
                Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
                adp.Fill(tbl)
                tbl.TableName = "shipping_method"
                title = "Shipping Method"
            Case table_available.utilities_type
                tbl = New DataTable
                Dim sql As String = "select utiltypeuuid, utiltype from utilities_type where companyid = '" & WELSALIX3x.companyid & "' and (datedelete < '1950-01-01' or datedelete is null) and (offline <> '3' or offline is null);"
                Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
                adp.Fill(tbl)
                tbl.TableName = "utilities_type"
                title = "utilities_type"
        End Select

        ' Binding the DataTable lets the grid build its columns from the table's fields, which the
        ' column loops below depend on.
        gcGeneralTable.DataSource = tbl
        gcGeneralTable.RefreshDataSource()
        gvGeneralTable.RefreshData()
        gcGeneralTable.UseEmbeddedNavigator = True

        With gvGeneralTable
            .OptionsBehavior.Editable = True
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            ' New rows are entered in a blank row at the top of the grid.
            .OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
            .ViewCaption = title
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = False

            ' Removing before adding keeps exactly one handler attached, so a single delete never
            ' runs RowDeleting twice.
            RemoveHandler .RowDeleting, AddressOf RowDeleting
            AddHandler .RowDeleting, AddressOf RowDeleting
        End With

        ' The second pass sets up the columns. Each branch hides every column and takes it out of
        ' the customization form, then shows and captions only the fields named in its cases.
        Select Case table_type
            Case table_available.crm_my_calls_source
                For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvGeneralTable.Columns
                    gc.Visible = False
                    gc.OptionsColumn.ShowInCustomizationForm = False
                    Select Case gc.FieldName
                        Case "mycall_source"
                            gc.Visible = True
                            gc.Caption = "Source"
                    End Select
                Next
            Case table_available.event_category
                ' The bgcolor editor is a dropdown filled from colorArray, with no text shown for
                ' null values. crtBackColor paints each dropdown cell in the colour it names.
                Dim ceRepository As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                With ceRepository
                    .DataSource = colorArray
                    .PopulateColumns()
                    .NullText = ""
                End With
                AddHandler ceRepository.CustomDrawCell, AddressOf crtBackColor
                For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvGeneralTable.Columns
                    gc.Visible = False
                    gc.OptionsColumn.ShowInCustomizationForm = False
                    Select Case gc.FieldName
                        Case "event_catuuid"
                            gc.Visible = False
                            gc.Caption = "event_catuuid"
                        Case "category_desc"
                            gc.Visible = True
                            gc.Caption = "Event Category"
                        Case "bgcolor"
                            gc.Visible = True
                            gc.Caption = "Color"

                            ' The repository item is registered with the grid before it is
                            ' assigned as the column's editor.
                            gcGeneralTable.RepositoryItems.Add(ceRepository)

                            gc.ColumnEdit = ceRepository
                    End Select
                Next
            Case table_available.ingre
                ' The unit list is not filtered by company, unlike the main queries.
                Dim sql As String = "select unituuid, unitname from unit where (offline <> '3' or offline is null)"
                Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
                Dim unituuidtable As DataTable = New DataTable
                adp.Fill(unituuidtable)

                Dim ceRepositoryuuid As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                ' The cell stores unituuid but shows unitname, so the grid displays a readable
                ' unit while the ingre row keeps the key.
                With ceRepositoryuuid
                    .DataSource = unituuidtable
                    .DisplayMember = "unitname"
                    .ValueMember = "unituuid"
                    .NullText = ""
                    .PopulateColumns()
                    ' Hides every lookup column except unitname, so the dropdown shows a single
                    ' Unit column.
                    For Each li As DevExpress.XtraEditors.Controls.LookUpColumnInfo In .Columns
                        li.Visible = False
                        Select Case li.FieldName
                            Case "unitname"
                                li.Visible = True
                                li.Caption = "Unit"
                        End Select
                    Next
                End With

                ' The remark column uses a memo editor with AutoHeight, so longer text can be
                ' entered and shown in full.
                Dim meRepository As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
                meRepository.AutoHeight = True
                For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvGeneralTable.Columns
                    gc.Visible = False
                    gc.OptionsColumn.ShowInCustomizationForm = False
                    Select Case gc.FieldName
                        Case "ingrename"
                            gc.Visible = True
                            gc.Caption = "Ingredient Name"
                        Case "usage"
                            gc.Visible = True
                            gc.Caption = "Usage"
                        Case "unituuid"
                            gc.Visible = True
                            gc.Caption = "Unit"
                            gcGeneralTable.RepositoryItems.Add(ceRepositoryuuid)
                            gc.ColumnEdit = ceRepositoryuuid
                        Case "remark"
                            gc.Visible = True
                            gc.Caption = "Remark"
                            gcGeneralTable.RepositoryItems.Add(meRepository)
                            gc.ColumnEdit = meRepository
                    End Select
                Next
            Case table_available.Shipping_method
                tbl = New DataTable
                Dim sql As String = "select shipping_uuid, description from shipping_method where companyid = '" & WELSALIX3x.companyid & "' and (datedelete < '1950-01-01' or datedelete is null) and (offline <> '3' or offline is null);"
                Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
                adp.Fill(tbl)
                tbl.TableName = "shipping_method"
                title = "Shipping Method"
                ' Only the description is visible; the key shipping_uuid stays hidden.
                For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvGeneralTable.Columns
                    gc.Visible = False
                    gc.OptionsColumn.ShowInCustomizationForm = False
                    Select Case gc.FieldName
                        Case "shipping_uuid"
                            gc.Visible = False
                            gc.Caption = "shipping_uuid"
                        Case "description"
                            gc.Visible = True
                            gc.Caption = "Description"
                    End Select
                Next
            Case table_available.utilities_type
                tbl = New DataTable
                Dim sql As String = "select utiltypeuuid, utiltype from utilities_type where companyid = '" & WELSALIX3x.companyid & "' and (datedelete < '1950-01-01' or datedelete is null) and (offline <> '3' or offline is null);"
                Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
                adp.Fill(tbl)
                tbl.TableName = "utilities_type"
                title = "utilities_type"
                ' Only utiltype is visible, captioned Utilities Type; the key utiltypeuuid stays
                ' hidden.
                For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvGeneralTable.Columns
                    gc.Visible = False
                    gc.OptionsColumn.ShowInCustomizationForm = False
                    Select Case gc.FieldName
                        Case "utiltypeuuid"
                            gc.Visible = False
                            gc.Caption = "utiltypeuuid"
                        Case "utiltype"
                            gc.Visible = True
                            gc.Caption = "Utilities Type"
                    End Select
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Refuses to save while the expired flag is set. Otherwise it syncs the bound DataTable for
    ''' the current table with its key column and a company criterion, then confirms and closes.
    ''' Deleted rows were already removed by RowDeleting.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As EventArgs) Handles btnSave.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Select Case table_type
            Case table_available.crm_my_calls_source
                Dim cmd As SqlClient.SqlCommand = getCmd()
                ' The grid's DataSource is the DataTable bound in Load, so edits and new rows are
                ' already in it.
                Dim tbl As DataTable = gcGeneralTable.DataSource
                Dim criteria As New Dictionary(Of String, String)
                criteria.Add("companyid", WELSALIX3x.companyid)
                GenerateSQL.syncDatatable_database(tbl, "crm_my_calls_source", cmd, criteria, "sourceuuid", True)

            Case table_available.event_category
                Dim cmd As SqlClient.SqlCommand = getCmd()
                Dim tbl As DataTable = gcGeneralTable.DataSource
                Dim criteria As New Dictionary(Of String, String)
                ' company_id matches the column this table is filtered on in Load.
                criteria.Add("company_id", WELSALIX3x.companyid)
                GenerateSQL.syncDatatable_database(tbl, "event_category", cmd, criteria, "event_catuuid", True)

            Case table_available.ingre
                Dim cmd As SqlClient.SqlCommand = getCmd()
                Dim tbl As DataTable = gcGeneralTable.DataSource
                Dim criteria As New Dictionary(Of String, String)
                criteria.Add("companyid", WELSALIX3x.companyid)
                GenerateSQL.syncDatatable_database(tbl, "ingre", cmd, criteria, "ingreuuid", True)

            Case table_available.Shipping_method
                Dim cmd As SqlClient.SqlCommand = getCmd()
                Dim tbl As DataTable = gcGeneralTable.DataSource
                Dim criteria As New Dictionary(Of String, String)
                criteria.Add("companyid", WELSALIX3x.companyid)
                GenerateSQL.syncDatatable_database(tbl, "shipping_method", cmd, criteria, "shipping_uuid", True)

            Case table_available.utilities_type
                Dim cmd As SqlClient.SqlCommand = getCmd()
                Dim tbl As DataTable = gcGeneralTable.DataSource
                Dim criteria As New Dictionary(Of String, String)
                criteria.Add("companyid", WELSALIX3x.companyid)
                GenerateSQL.syncDatatable_database(tbl, "utilities_type", cmd, criteria, "utiltypeuuid", True)

        End Select

        ' The message and close run after any of the branches, so the form always closes after a
        ' save.
        MsgBox("Data saved", , "Saved")
        Me.Close()
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist. Storing t before the form is shown
    ''' ensures Load sees the right table_type.
    ''' </summary>
    Public Sub New(ByVal t As table_available)

        InitializeComponent()
        table_type = t

        Select Case t
            Case table_available.crm_my_calls_source
                Me.Text = "Contact Source"
            Case table_available.event_category
                Me.Text = "Event Category"
            Case table_available.ingre
                Me.Text = "Ingredients"
            Case table_available.Shipping_method
                Me.Text = "Shipping Method"
            Case table_available.utilities_type
                Me.Text = "Utilities Type"
        End Select

    End Sub

    ''' <summary>
    ''' Shared, so it needs no form instance. It sets each dropdown cell's background from its own
    ''' text; for example, display text "Red" gives a red cell.
    ''' </summary>
    Private Shared Sub crtBackColor(cbo_sender As Object, cbo_e As DevExpress.XtraEditors.Popup.LookUpCustomDrawCellArgs)
        cbo_e.Appearance.BackColor = Color.FromName(cbo_e.DisplayText)
    End Sub

End Class
