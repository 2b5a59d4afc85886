''' <summary>
''' Runs a one-pass database upgrade on a worker thread behind a progress window, and closes the
''' window when the pass ends. The Shown handler starts loadSQLceDatabase on a new thread. That
''' method walks the selected modules, calls the injected update class once per table or task, and
''' writes its current step into shared label and counter fields. A form timer, started in Load,
''' copies those fields to the screen, turns the receipt and item counts into fraction text, passes
''' a cancel request from the button to the update class, and closes the form once the done flag is
''' set. Callers set updateModule, itemuuidList and closeDone before showing the form.
''' </summary>
Public Class frmUpdateDatabase

    ''' <summary>
    ''' Status text for the step in progress. The worker writes it and the timer copies it into
    ''' lblInfo, so a new value appears on the next tick rather than at once. Steps that write no
    ''' new text leave the previous step's text on screen.
    ''' </summary>
    Dim databaseUpdate_label As String = ""
    ''' <summary>
    ''' Progress number shown in lblCounter. It is set to 1 before the table checks and handed to
    ''' every library call. At each tick the timer shows whatever value the field then holds, so the
    ''' number on screen depends on what those calls leave in it.
    ''' </summary>
    Dim databaseUpdate_counter As Integer = 0
    ''' <summary>
    ''' Set when the run ends. That happens on the normal path, on the early exit for an unreachable
    ''' server, or in the timer after a cancel completes. Once the timer sees it, the timer stops
    ''' and, depending on closeDone, closes the form.
    ''' </summary>
    Dim databaseDone As Boolean = False
    ''' <summary>
    ''' When True, which is the default, the timer closes the form as soon as databaseDone is set. A
    ''' caller that sets it to False keeps the window open after the run and must close it itself.
    ''' </summary>
    Public closeDone As Boolean = True
    ''' <summary>
    ''' Worker thread that runs loadSQLceDatabase. It is created and started in the Shown handler.
    ''' The timer uses it to test whether the worker is still running, and the cancel path uses it
    ''' to abort the worker.
    ''' </summary>
    Dim dbupdate As Threading.Thread
    ''' <summary>
    ''' Raised by the Cancel button and read by the timer, which forwards it to the update class.
    ''' The worker reads it once more at the very end to decide whether the new database version is
    ''' recorded.
    ''' </summary>
    Dim cancelUpdate As Boolean = False
    ''' <summary>
    ''' Receipt totals passed to updateReceipts. While the total is above zero, the timer replaces
    ''' the status text with the pair shown as current/total. Load resets both to zero.
    ''' </summary>
    Dim totalReceiptCount As Integer = 0
    Dim currentReceiptCount As Integer = 0
    ''' <summary>
    ''' Selects which parts of the upgrade run. The worker tests it with String.Contains, which
    ''' matches substrings and is case-sensitive. So ALL, or a combination such as TAX,ONHAND, can
    ''' pick several parts, while lower-case all picks none. Set it before showing the form, because
    ''' the thread lambda reads the field when the worker starts.
    ''' </summary>
    Public updateModule As String = "ALL"

    ''' <summary>
    ''' Item totals passed to populate_onhand. The timer shows them as a fraction when no positive
    ''' receipt total is pending. Load does not reset these two fields.
    ''' </summary>
    Dim totalItemsCount As Integer = 0
    Dim currentItemsCount As Integer = 0

    ''' <summary>
    ''' Item identifiers handed to populate_onhand, together with the current branch. This happens
    ''' only on the partial path, taken when getDatabaseVersion_db returns False and updateModule
    ''' contains ONHAND. The full path passes empty strings instead.
    ''' </summary>
    Public itemuuidList As String = ""

    ''' <summary>
    ''' Update object supplied by the caller. Every table check and data task in the main path goes
    ''' through it, and the timer uses its cancelUpdate and cancelUpdateComplete flags for the
    ''' cancel handshake. Because the form does not create it, its flags can outlive this form.
    ''' </summary>
    Dim _sqlce_cls As ixlavel.clsSQLceUpdate
    ''' <summary>
    ''' Connection string for the SQL Server Compact database, used by the local command and adapter
    ''' helpers in standalone mode.
    ''' </summary>
    Dim _sqlce_loc As String
    ''' <summary>
    ''' Connection string for SQL Server, used by the same helpers in client-server mode.
    ''' </summary>
    Dim _sqlserver_loc As String

    ''' <summary>
    ''' Takes the update object and both connection strings from the caller. A non-empty caption
    ''' replaces the designer title, while an empty caption keeps it. Load later appends a version
    ''' suffix to whichever title is in place.
    ''' </summary>
    Public Sub New(ByVal sqlcecls As ixlavel.clsSQLceUpdate, ByVal sqlce_loc As String, ByVal sqlserver_loc As String, ByVal caption As String)

        _sqlce_cls = sqlcecls
        _sqlce_loc = sqlce_loc
        _sqlserver_loc = sqlserver_loc

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If caption <> "" Then
            ' The caption also steers behaviour. loadSQLceDatabase looks for the primary-database
            ' text in the title before it runs the lzDB and aipos checks, so the caption chosen
            ' here decides whether those checks run at all.
            Me.Text = caption
        End If

    End Sub

    ''' <summary>
    ''' Resets the progress and cancel state and starts the polling timer. The worker is not started
    ''' until Shown, so the window is on screen before any work begins. Only the receipt counts are
    ''' cleared here; the item counts keep their values.
    ''' </summary>
    Private Sub frmUpdateDatabase_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Appends the text from setVersionName to the current title. This runs after the
        ' constructor, so the suffix follows any custom caption, and the later title check still
        ' finds its words earlier in the string.
        Me.Text = Me.Text & setVersionName(Me.Text)
        ' Clearing the label, counter, done and cancel flags gives the timer a known starting
        ' state for this run.
        databaseUpdate_label = ""
        databaseUpdate_counter = 0
        databaseDone = False
        cancelUpdate = False
        totalReceiptCount = 0
        currentReceiptCount = 0
        ' Both Enabled and Start switch a Windows Forms timer on. Its Tick handler runs on the UI
        ' thread, so every control update in this form happens there and not on the worker thread.
        timerUpdate.Enabled = True
        timerUpdate.Start()
    End Sub

    ''' <summary>
    ''' Builds a command with empty text on a fresh connection for the local database. The
    ''' connection is not opened here, so the caller must open it, set CommandText and dispose of
    ''' both the command and the connection.
    ''' </summary>
    Function getCmd_local() As SqlClient.SqlCommand
        Dim connection As Object = Nothing
        Dim Command As Object = Nothing

        ' The mode is set to clientserver before the test below, so this method takes the SQL
        ' Server branch. The shared mode also stays clientserver for every later reader, including
        ' getAdp_local and the server check in loadSQLceDatabase.
        WELSALIXAdmin3x.varSystemDatabaseType = "clientserver"

        ' Standalone mode pairs the SQL Server Compact connection string with a SqlCeCommand. The
        ' connection is created but not opened.
        If WELSALIXAdmin3x.varSystemDatabaseType = "standalone" Then
            connection = New SqlServerCe.SqlCeConnection(_sqlce_loc)
            Command = New SqlServerCe.SqlCeCommand("", connection)
        ElseIf WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" Then
            ' Client-server mode also stores SQL Server's COLLATE DATABASE_DEFAULT clause in the
            ' shared db_collate variable. This is a side effect of simply fetching a command.
            db_collate = "COLLATE DATABASE_DEFAULT"
            connection = New SqlClient.SqlConnection(_sqlserver_loc)
            Command = New SqlClient.SqlCommand("", connection)
        End If
        Return Command
    End Function

    ''' <summary>
    ''' Returns a data adapter for the given query in the current mode, without changing that mode.
    ''' The adapter is built from a connection string, so it creates its own connection, and Fill
    ''' opens and closes that connection itself.
    ''' </summary>
    Function getAdp_local(ByVal querystring As String) As SqlClient.SqlDataAdapter
        Dim sAdp As Object = Nothing
        ' Standalone mode builds a SqlCeDataAdapter straight from the query and the compact
        ' connection string.
        If WELSALIXAdmin3x.varSystemDatabaseType = "standalone" Then
            sAdp = New SqlServerCe.SqlCeDataAdapter(querystring, _sqlce_loc)
        ElseIf WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" Then
            ' As in getCmd_local, the SQL Server path sets db_collate before creating the adapter.
            db_collate = "COLLATE DATABASE_DEFAULT"
            sAdp = New SqlClient.SqlDataAdapter(querystring, _sqlserver_loc)
        End If
        ' If the shared mode is neither standalone nor clientserver, no branch runs and sAdp is
        ' still Nothing when it is returned.
        Return sAdp
    End Function

    ''' <summary>
    ''' Worker-thread body. It runs the selected schema checks, data fixes and recalculations
    ''' through _sqlce_cls, keeps databaseUpdate_label and databaseUpdate_counter current for the
    ''' timer, and ends by setting databaseDone. The parameter shadows the field of the same name
    ''' and gets its value from the Shown lambda. Every path that neither takes the early server
    ''' exit nor is aborted ends with alterAC_Notice, recalcPettyCashCache, the conditional version
    ''' write and databaseDone.
    ''' </summary>
    Sub loadSQLceDatabase(ByVal updateModule As String)
        ' getDatabaseVersion_db receives varDatabaseVersion and returns a Boolean that chooses the
        ' path. True runs the full module-driven update below. False runs only the branch-scoped
        ' onhand rebuild in the Else part. Either way the shared tail after the If still runs.
        If _sqlce_cls.getDatabaseVersion_db(varDatabaseVersion) Then
            ' In client-server mode with no server IP, or when checkClientServer returns False,
            ' the method stops before doing any work. Visual Basic's And and Or evaluate both
            ' operands, so checkClientServer is called even in standalone mode or when the IP is
            ' empty.
            If WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" And (WELSALIXAdmin3x.varServerIP = "" Or checkClientServer() = False) Then
                ' Setting databaseDone here lets the timer stop and close the form. The tail that
                ' writes the database version is skipped on this path, so nothing is recorded and
                ' no table is touched.
                databaseDone = True
                Exit Sub
            End If

            ' The counter starts at 1 for the full path. It is passed into every checkTable and
            ' task call that follows, so the number on screen tracks whatever those calls leave in
            ' the field.
            databaseUpdate_counter = 1
            databaseUpdate_label = "Caching data..."
            ' Runs once on this path, before the first checkTable call, while the caching text is
            ' on screen. The partial Else path never calls it.
            _sqlce_cls.cacheFieldLength()

            ' Module tests are substring matches. For example, updateModule "DATABASE,ONHAND" runs
            ' this block and the ONHAND block but skips TAX and VENDORITEMS. "ALL" runs all four,
            ' with VENDORITEMS still subject to its version test.
            If updateModule.Contains("ALL") Or updateModule.Contains("DATABASE") Then
                ' Each step writes the status text first and then calls checkTable, so during a
                ' long check the timer shows the table being worked on. Tables are checked one
                ' after another in the order written. To add a table, insert a new label-and-call
                ' pair at the wanted position, using a matching sqltable member.
                databaseUpdate_label = "Checking a_barcode_setting"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.a_barcode_setting, databaseUpdate_counter)

                databaseUpdate_label = "Checking a_convertion"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.a_convertion, databaseUpdate_counter)

                databaseUpdate_label = "Checking a_ver"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.a_ver, databaseUpdate_counter)

                databaseUpdate_label = "Checking acctype"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.acctype, databaseUpdate_counter)

                databaseUpdate_label = "Checking acctype_special"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.acctype_special, databaseUpdate_counter)

                databaseUpdate_label = "Checking admin"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.admin, databaseUpdate_counter)

                databaseUpdate_label = "Checking admin_credit"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.admin_credit, databaseUpdate_counter)

                databaseUpdate_label = "Checking admin_credit_trans"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.admin_credit_trans, databaseUpdate_counter)

                databaseUpdate_label = "Checking admin_group"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.admin_group, databaseUpdate_counter)

                databaseUpdate_label = "Checking admin_group_matrix"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.admin_group_matrix, databaseUpdate_counter)

                databaseUpdate_label = "Checking admin_menu"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.admin_menu, databaseUpdate_counter)

                databaseUpdate_label = "Checking admin_menu_function"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.admin_menu_function, databaseUpdate_counter)

                databaseUpdate_label = "Checking affiliate_comm_request"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.affiliate_comm_request, databaseUpdate_counter)

                databaseUpdate_label = "Checking affiliate_commission_history"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.affiliate_commission_history, databaseUpdate_counter)

                databaseUpdate_label = "Checking affiliate_model"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.affiliate_model, databaseUpdate_counter)

                databaseUpdate_label = "Checking affiliate_model_detail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.affiliate_model_detail, databaseUpdate_counter)

                databaseUpdate_label = "Checking affiliate_upline"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.affiliate_upline, databaseUpdate_counter)

                databaseUpdate_label = "Checking apdebitnote"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.apdebitnote, databaseUpdate_counter)

                databaseUpdate_label = "Checking ardebitnote"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.ardebitnote, databaseUpdate_counter)

                databaseUpdate_label = "Checking ac_notice"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.ac_notice, databaseUpdate_counter)

                databaseUpdate_label = "Checking attendance"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.attendance, databaseUpdate_counter)

                databaseUpdate_label = "Checking attendance_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.attendance_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking attendance_location"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.attendance_location, databaseUpdate_counter)

                ' No status text is written before this check, so the display keeps the
                ' attendance_location text while attendance_month_summary is checked.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.attendance_month_summary, databaseUpdate_counter)

                databaseUpdate_label = "Checking bank_reconciliation"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.bank_reconciliation, databaseUpdate_counter)

                databaseUpdate_label = "Checking bank_recondetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.bank_recondetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking barcode_printer_setting"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.barcode_printer_setting, databaseUpdate_counter)

                databaseUpdate_label = "Checking bulk_payment"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.bulk_payment, databaseUpdate_counter)

                databaseUpdate_label = "Checking cashsales"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.cashsales, databaseUpdate_counter)

                databaseUpdate_label = "Checking cashsalesdetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.cashsalesdetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking category_display"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.category_display, databaseUpdate_counter)

                databaseUpdate_label = "Checking catalog"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.catalog, databaseUpdate_counter)

                databaseUpdate_label = "Checking country"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.country, databaseUpdate_counter)

                databaseUpdate_label = "Checking cust_credit_trans"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.cust_credit_trans, databaseUpdate_counter)

                databaseUpdate_label = "Checking cust_credit_trans_company"
                ' The status text and the sqltable member differ in name here,
                ' cust_credit_trans_company against cust_credit_trans_companyID. The member passed
                ' to checkTable decides which table is checked.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.cust_credit_trans_companyID, databaseUpdate_counter)

                databaseUpdate_label = "Checking currencies"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.currencies, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer custom"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_custom, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_uuid"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_uuid, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_address"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_address, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_credit"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_credit, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_detail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_detail, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_education"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_education, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_item"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_item, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_kiosk"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_kiosk, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_locker"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_locker, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_locker_trans"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_locker_trans, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_group"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_group, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_group_matrix"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_group_matrix, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_group_matrix_payment"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_group_matrix_payment, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_family"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_family, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_family_relation"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_family_relation, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_fp"
                ' The text reads customer_fp while the member passed is customer_group_fp. Go by
                ' the member name when tracing which table this step covers.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_group_fp, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_spent"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_spent, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_voucher"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_voucher, databaseUpdate_counter)

                databaseUpdate_label = "Checking customer_vehicle"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customer_vehicle, databaseUpdate_counter)

                databaseUpdate_label = "Checking customerterms"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.customerterms, databaseUpdate_counter)

                databaseUpdate_label = "Checking companyinfo"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.companyInfo, databaseUpdate_counter)

                databaseUpdate_label = "Checking company_branch"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.company_branch, databaseUpdate_counter)

                databaseUpdate_label = "Checking company_prop"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.company_prop, databaseUpdate_counter)

                databaseUpdate_label = "Checking contact_relation"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contact_relation, databaseUpdate_counter)

                databaseUpdate_label = "Checking contact_assignto"
                ' The text reads contact_assignto while the member passed is contact_member_role.
                ' Search for the member name when tracing this step.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contact_member_role, databaseUpdate_counter)

                databaseUpdate_label = "Checking contact_group_changelog"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contact_group_changelog, databaseUpdate_counter)

                databaseUpdate_label = "Checking configuration"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.configuration, databaseUpdate_counter)

                databaseUpdate_label = "Checking configuration_branch"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.configuration_branch, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_client"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_client, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_collector"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_collector, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_doc"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_doc, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_status"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_status, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_task"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_task, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_task_member"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_task_member, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking contacthistory_serviceby"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.contacthistory_serviceby, databaseUpdate_counter)

                databaseUpdate_label = "Checking creditmemo"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.creditmemo, databaseUpdate_counter)

                databaseUpdate_label = "Checking creditmemo_ap"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.creditmemo_ap, databaseUpdate_counter)

                databaseUpdate_label = "Checking creditmemodtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.creditmemodtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking creditmemodtl_serial"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.creditmemodtl_serial, databaseUpdate_counter)

                databaseUpdate_label = "Checking creditmemoinv"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.creditmemoinv, databaseUpdate_counter)

                databaseUpdate_label = "Checking creditmemoinv_ap"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.creditmemoinv_ap, databaseUpdate_counter)

                databaseUpdate_label = "Checking creditmemoinvitem_ap"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.creditmemoinvitem_ap, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_call_hist"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_call_hist, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_call_hist_remark"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_call_hist_remark, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_call_hist_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_call_hist_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_call_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_call_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_case"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_case, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_case_history"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_case_history, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_case_member"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_case_member, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_case_pic"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_case_pic, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_my_calls_detail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_my_calls_detail, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_my_calls_source"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_my_calls_source, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_my_calls"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_my_calls, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_my_calls_asset"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_my_calls_asset, databaseUpdate_counter)

                databaseUpdate_label = "Checking crm_my_calls_member"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.crm_my_calls_member, databaseUpdate_counter)

                databaseUpdate_label = "Checking debtorbillvoucher"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.debtorbillvoucher, databaseUpdate_counter)

                databaseUpdate_label = "Checking debtorbillvoucher_detail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.debtorbillvoucher_detail, databaseUpdate_counter)

                databaseUpdate_label = "Checking department"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.department, databaseUpdate_counter)

                databaseUpdate_label = "Checking deliveryorder"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.deliveryorder, databaseUpdate_counter)

                databaseUpdate_label = "Checking deliveryorderdetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.deliveryorderdetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_goods_exchange"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_goods_exchange, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_option"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_option, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_option_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_option_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_option_kiosk_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_option_kiosk_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_service_by"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_service_by, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_service_by_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_service_by_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_event"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_event, databaseUpdate_counter)

                databaseUpdate_label = "Checking doc_pim"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.doc_pim, databaseUpdate_counter)

                databaseUpdate_label = "Checking easy_reload"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.easy_reload, databaseUpdate_counter)

                databaseUpdate_label = "Checking email_campaign"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.email_campaign, databaseUpdate_counter)

                databaseUpdate_label = "Checking events"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.events, databaseUpdate_counter)

                databaseUpdate_label = "Checking event_apply"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.event_apply, databaseUpdate_counter)

                databaseUpdate_label = "Checking events_attendance"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.events_attendance, databaseUpdate_counter)

                databaseUpdate_label = "Checking event_category"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.event_category, databaseUpdate_counter)

                databaseUpdate_label = "Checking event_calendar_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.event_calendar_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking event_status"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.event_status, databaseUpdate_counter)

                databaseUpdate_label = "Checking file_document"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.file_document, databaseUpdate_counter)

                databaseUpdate_label = "Checking file_document_excerpt"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.file_document_excerpt, databaseUpdate_counter)

                databaseUpdate_label = "Checking fingerprint"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.fingerprint, databaseUpdate_counter)

                databaseUpdate_label = "Checking fiscal_year"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.fiscal_year, databaseUpdate_counter)

                databaseUpdate_label = "Checking generalledger"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.generalledger, databaseUpdate_counter)

                ' generalledger_deleted, and gl_source_type after it, are checked under the
                ' generalledger text, because no new label is written for either of them.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.generalledger_deleted, databaseUpdate_counter)

                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.gl_source_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking glacc"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.glacc, databaseUpdate_counter)

                databaseUpdate_label = "Checking generalledger_taxdtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.generalledger_taxdtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking grouppermission"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.grouppermission, databaseUpdate_counter)

                databaseUpdate_label = "Checking grouppermission_function"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.grouppermission_function, databaseUpdate_counter)

                databaseUpdate_label = "Checking hrm_income_list"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.hrm_income_list, databaseUpdate_counter)

                databaseUpdate_label = "Checking hrm_payroll"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.hrm_payroll, databaseUpdate_counter)

                databaseUpdate_label = "Checking hrm_payroll_detail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.hrm_payroll_detail, databaseUpdate_counter)

                databaseUpdate_label = "Checking img_local"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.img_local, databaseUpdate_counter)

                databaseUpdate_label = "Checking img_local_attch"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.img_local_attch, databaseUpdate_counter)

                databaseUpdate_label = "Checking ingre"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.ingre, databaseUpdate_counter)

                databaseUpdate_label = "Checking ingredtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.ingredtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryProperties"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryProperties, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryProperties_details"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryProperties_details, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventory_barcode"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventory_barcode, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventory_adjustreason"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventory_adjustReason, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem_adjust"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_adjust, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem_balance"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_balance, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem_component"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_component, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem_onhand"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_onhand, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem_onhand_cache"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_onhand_cache, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem_unit"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_unit, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryitem_transaction"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_transaction, databaseUpdate_counter)

                ' inventoryitem_transaction_doc runs while the status still shows
                ' inventoryitem_transaction.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryitem_transaction_doc, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventoryproperties_book"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventoryproperties_book, databaseUpdate_counter)

                databaseUpdate_label = "Checking itemtype"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.itemtype, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_set"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_set, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_set_item"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_set_item, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventorylocation"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventorylocation, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventorylocation_groupperm"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventorylocation_groupperm, databaseUpdate_counter)

                databaseUpdate_label = "Checking inventorylocation_timeslot"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.inventorylocation_timeslot, databaseUpdate_counter)

                databaseUpdate_label = "Checking invoice"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.invoice, databaseUpdate_counter)

                databaseUpdate_label = "Checking invoicedetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.invoicedetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking invoiceterms"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.invoiceterms, databaseUpdate_counter)

                databaseUpdate_label = "Checking invpodetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.invpodetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking invreceive"
                ' The text says invreceive while the member is invreceivedetail. The detail table
                ' is checked before the header here, and both steps show the same text.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.invreceivedetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking invreceive"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.invreceive, databaseUpdate_counter)

                databaseUpdate_label = "Checking itemcategory"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.itemcategory, databaseUpdate_counter)

                ' itemcategory_generate is checked under the itemcategory text.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.itemcategory_generate, databaseUpdate_counter)

                databaseUpdate_label = "Checking itemcategory_reload"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.itemcategory_reload, databaseUpdate_counter)

                databaseUpdate_label = "Checking itemcategory_voucher"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.itemcategory_voucher, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_cost"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_cost, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_cost_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_cost_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking itemprice"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.itemprice, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_group"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_group, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_group_category"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_group_category, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_group_item"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_group_item, databaseUpdate_counter)

                databaseUpdate_label = "Checking item_group_item_ref"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.item_group_item_ref, databaseUpdate_counter)

                databaseUpdate_label = "Checking jobsheet_opto"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.jobsheet_opto, databaseUpdate_counter)

                ' jobsheet_opto_spec runs while the status still shows jobsheet_opto.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.jobsheet_opto_spec, databaseUpdate_counter)

                databaseUpdate_label = "Checking journal_entry"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.journal_entry, databaseUpdate_counter)

                databaseUpdate_label = "Checking lazada_product"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.lazada_product, databaseUpdate_counter)

                databaseUpdate_label = "Checking led_program"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.led_program, databaseUpdate_counter)

                ' leave_apply_day and leave_apply have no status text of their own, so the
                ' led_program text stays on screen for both checks.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_apply_day, databaseUpdate_counter)

                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_apply, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_apply_history"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_apply_history, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_approval_history"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_approval_history, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_approval_setting"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_approval_setting, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_approval_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_approval_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_daytype"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_daytype, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_matrix"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_matrix, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_permission"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_permission, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_status"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_status, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking leave_type_burn_schedule"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.leave_type_burn_schedule, databaseUpdate_counter)

                databaseUpdate_label = "Checking marc_code_lang"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.marc_code_lang, databaseUpdate_counter)

                databaseUpdate_label = "Checking membership_category"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.membership_category, databaseUpdate_counter)

                databaseUpdate_label = "Checking member_consignment"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.member_consignment, databaseUpdate_counter)

                databaseUpdate_label = "Checking member_consignmentdtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.member_consignmentdtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking member_status"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.member_status, databaseUpdate_counter)

                databaseUpdate_label = "Checking member_pay_alert_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.member_pay_alert_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking medical_check_up"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.medical_check_up, databaseUpdate_counter)

                databaseUpdate_label = "Checking module_admin_menu"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.module_admin_menu, databaseUpdate_counter)

                databaseUpdate_label = "Checking module_admin_submenu"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.module_admin_submenu, databaseUpdate_counter)

                databaseUpdate_label = "Checking module_admin_subsubmenu"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.module_admin_subsubmenu, databaseUpdate_counter)

                databaseUpdate_label = "Checking module_company"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.module_company, databaseUpdate_counter)

                databaseUpdate_label = "Checking migrationlog"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.migrationlog, databaseUpdate_counter)

                databaseUpdate_label = "Checking offeritem"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.offeritem, databaseUpdate_counter)

                databaseUpdate_label = "Checking officialreceipt"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.officialreceipt, databaseUpdate_counter)

                databaseUpdate_label = "Checking officialreceiptdetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.officialreceiptdetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking onlinePIN"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.onlinePIN, databaseUpdate_counter)

                databaseUpdate_label = "Checking password_auth_log"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.password_auth_log, databaseUpdate_counter)

                databaseUpdate_label = "Checking payment_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.payment_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking pet"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pet, databaseUpdate_counter)

                databaseUpdate_label = "Checking pet_doc"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pet_doc, databaseUpdate_counter)

                databaseUpdate_label = "Checking pet_jobsheet"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pet_jobsheet, databaseUpdate_counter)

                databaseUpdate_label = "Checking petty_cash_cache"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.petty_cash_cache, databaseUpdate_counter)

                databaseUpdate_label = "Checking petty_cash_custom_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.petty_cash_custom_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking petty_cash_notes"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.petty_cash_notes, databaseUpdate_counter)

                databaseUpdate_label = "Checking petty_cash_notes_preset"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.petty_cash_notes_preset, databaseUpdate_counter)

                databaseUpdate_label = "Checking po"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.po, databaseUpdate_counter)

                ' pos_kiosk_queue is checked while the text still reads po.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_kiosk_queue, databaseUpdate_counter)

                databaseUpdate_label = "Checking po_attach"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.po_attach, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos, databaseUpdate_counter)

                ' pos_daily_summary is checked with the same text as pos, so the display does not
                ' change between these two steps.
                databaseUpdate_label = "Checking pos"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_daily_summary, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_day_batch"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_day_batch, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_item_delete_record"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_item_delete_record, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_discount"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_discount, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_ext"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_ext, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_ext_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_ext_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_attach"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_attach, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_attach_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_attach_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_login_info_kiosk_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_login_info_kiosk_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking posdetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.posdetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking posdetail_kiosk_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.posdetail_kiosk_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking posdetail_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.posdetail_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_detail_ext"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_detail_ext, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_detail_ext_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_detail_ext_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_cc_bank"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_cc_bank, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_cc_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_cc_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_cvoucher"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_cvoucher, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_3voucher"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_3voucher, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_ext"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_ext, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_ext_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_ext_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_room"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_room, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_kiosk"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_kiosk, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_type_hide"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_type_hide, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_type_other"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_type_other, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_header"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_header, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_layout"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_layout, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_layout_log"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_layout_log, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_reprint"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_reprint, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_transno"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_transno, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_template"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_template, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_template_items"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_template_items, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_total_sales_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_total_sales_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_uuid"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_uuid, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_kiosk_queue_temp"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_kiosk_queue_temp, databaseUpdate_counter)

                databaseUpdate_label = "Checking posdetail_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.posdetail_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_hist"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_hist, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_payment_hist_dummy"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_payment_hist_dummy, databaseUpdate_counter)

                databaseUpdate_label = "Checking pos_progress_status"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.pos_progress_status, databaseUpdate_counter)

                databaseUpdate_label = "Checking postatus"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.postatus, databaseUpdate_counter)

                databaseUpdate_label = "Checking publisher"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.publisher, databaseUpdate_counter)

                databaseUpdate_label = "Checking prefixed_address"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.prefixed_address, databaseUpdate_counter)

                databaseUpdate_label = "Checking qrcode_online_order"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.qrcode_online_order, databaseUpdate_counter)

                databaseUpdate_label = "Checking queue_manager"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.queue_manager, databaseUpdate_counter)

                databaseUpdate_label = "Checking quotation"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.quotation, databaseUpdate_counter)

                databaseUpdate_label = "Checking quotationdetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.quotationdetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking quotationheader"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.quotationheader, databaseUpdate_counter)

                databaseUpdate_label = "Checking quotationstatus"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.quotationstatus, databaseUpdate_counter)

                databaseUpdate_label = "Checking sms reply"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sms_reply, databaseUpdate_counter)

                databaseUpdate_label = "Checking recurrence_item"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.recurrence_item, databaseUpdate_counter)

                databaseUpdate_label = "Checking recurrence_action"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.recurrence_action, databaseUpdate_counter)

                databaseUpdate_label = "Checking recurrence_status"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.recurrence_status, databaseUpdate_counter)

                databaseUpdate_label = "Checking remark_template"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.remark_template, databaseUpdate_counter)

                databaseUpdate_label = "Checking report_config"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.report_config, databaseUpdate_counter)

                databaseUpdate_label = "Checking section"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.section, databaseUpdate_counter)

                databaseUpdate_label = "Checking schedule_pay_date"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.schedule_pay_date, databaseUpdate_counter)

                databaseUpdate_label = "Checking shipping_method"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.shipping_method, databaseUpdate_counter)

                databaseUpdate_label = "Checking sms_campaign"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sms_campaign, databaseUpdate_counter)

                databaseUpdate_label = "Checking sms_campaign_dtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sms_campaign_dtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking sms_campaign_dtl_ret"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sms_campaign_dtl_ret, databaseUpdate_counter)

                databaseUpdate_label = "Checking sms_list_campaign"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sms_list_campaign, databaseUpdate_counter)

                databaseUpdate_label = "Checking stock_value"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.stock_value, databaseUpdate_counter)

                databaseUpdate_label = "Checking stockissue"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.stockissue, databaseUpdate_counter)

                databaseUpdate_label = "Checking stockissuedtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.stockissuedtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking stockissuedtl_matrix"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.stockissuedtl_matrix, databaseUpdate_counter)

                databaseUpdate_label = "Checking stockrequest"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.stockrequest, databaseUpdate_counter)

                databaseUpdate_label = "Checking stockrequestdtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.stockrequestdtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking syncdb"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.syncdb, databaseUpdate_counter)

                databaseUpdate_label = "Checking sync_history"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sync_history, databaseUpdate_counter)

                databaseUpdate_label = "Checking sync_sequence"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.sync_sequence, databaseUpdate_counter)

                databaseUpdate_label = "Checking temp_login"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.temp_login, databaseUpdate_counter)

                databaseUpdate_label = "Checking unit"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.unit, databaseUpdate_counter)

                ' unit_conversion is checked under the unit text.
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.unit_conversion, databaseUpdate_counter)

                databaseUpdate_label = "Checking utilities_entry"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.utilities_entry, databaseUpdate_counter)

                databaseUpdate_label = "Checking utilities_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.utilities_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking voucherItem"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.voucherItem, databaseUpdate_counter)

                databaseUpdate_label = "Checking employee_workday_pattern"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.employee_workday_pattern, databaseUpdate_counter)

                databaseUpdate_label = "Checking employee_workdays_pattern_time"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.employee_workday_pattern_Time, databaseUpdate_counter)

                databaseUpdate_label = "Checking employee_bank_info"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.employee_bank_info, databaseUpdate_counter)

                databaseUpdate_label = "Checking employee_comm"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.employee_comm, databaseUpdate_counter)

                databaseUpdate_label = "Checking employee_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.employee_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking task_type"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.task_type, databaseUpdate_counter)

                databaseUpdate_label = "Checking taxcode"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.taxcode, databaseUpdate_counter)

                databaseUpdate_label = "Checking taxcode_glacc"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.taxcode_glacc, databaseUpdate_counter)

                databaseUpdate_label = "Checking temp_sync_update_check"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.temp_sync_update_check, databaseUpdate_counter)

                databaseUpdate_label = "Checking temp_table"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.temp_table, databaseUpdate_counter)

                databaseUpdate_label = "Checking tntt_setup"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.tnttsetup, databaseUpdate_counter)

                databaseUpdate_label = "Checking tntt_printed_history"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.tnttPrintedHistory, databaseUpdate_counter)

                databaseUpdate_label = "Checking ticket"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.ticket, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendor"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendor, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendorbill"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendorbill, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendorbilldetail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendorbilldetail, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendorbillvoucher"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendorbillvoucher, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendorbillvoucher_detail"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendorbillvoucher_detail, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendor_item"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendor_item, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendor_creditmemo"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendor_creditmemo, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendor_creditmemodtl"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendor_creditmemodtl, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendor_contacts"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendor_contacts, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendor_order_contacts"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendor_order_contacts, databaseUpdate_counter)

                databaseUpdate_label = "Checking vendorterms"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vendorterms, databaseUpdate_counter)

                databaseUpdate_label = "Checking vehicle"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vehicle, databaseUpdate_counter)

                databaseUpdate_label = "Checking vehicle_doc"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vehicle_doc, databaseUpdate_counter)

                databaseUpdate_label = "Checking vehicle_service_record"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.vehicle_service_record, databaseUpdate_counter)

                databaseUpdate_label = "Checking zkteco_attendance_log"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.zkteco_attendance_log, databaseUpdate_counter)

                databaseUpdate_label = "Checking zkteco_device_list"
                _sqlce_cls.checkTable(ixlavel.clsSQLceUpdate.sqltable.zkteco_device_list, databaseUpdate_counter)

                ' The data fixes come after every table check in this block, including unit and
                ' petty_cash_custom_type. They therefore run against tables that checkTable has
                ' just gone over in this same pass.
                databaseUpdate_label = "Change unit name gr to gm"
                _sqlce_cls.updateUnitName()

                databaseUpdate_label = "Add default petty cash custom type"
                ' Like everything else in this block, this step is reached only when updateModule
                ' contains ALL or DATABASE.
                _sqlce_cls.addDefaultPettyCashCustomType()

                ' The lzDB and aipos checks run only when the window title contains this exact
                ' text, character for character. The title is the constructor caption plus the
                ' suffix from Load.
                If Me.Text.Contains("Primary Datatabase Update") Then
                    'check lzDB
                    If System.IO.File.Exists(DBloc & "\lzdb.sdf") Or True Then
                        ' From here on, the checks go through DB instead of _sqlce_cls.
                        ' DB.cacheFieldLength is called before the first lzDB check, matching the
                        ' order used with _sqlce_cls above.
                        DB.cacheFieldLength()
                        databaseUpdate_label = "Checking lzDB attributes"
                        ' Each lzDB check passes DB.LzdbCmd and DB.lzdbTables together with an
                        ' lzDB.lzdbtable member and the shared counter. A new table in this group
                        ' needs another call of the same shape, plus its own label line if it
                        ' should show on screen.
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.attributes, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB bmo_inventoryitem"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.welsalix_inventoryitem, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB cust_sales"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.cust_sales, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB dont_sync"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.dont_sync, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB email_hist"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.email_hist, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB email_hist_customer"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.email_hist_customer, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB frm_setting"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.frm_setting, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB generalledger_deleted"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.generalledger_deleted, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB ipay88"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.ipay88, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB jobsheet"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.jobsheet, databaseUpdate_counter)

                        databaseUpdate_label = "Checking lzDB lazada_key"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.lazada_key, databaseUpdate_counter)

                        databaseUpdate_label = "Checking lzDB prod_skus"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.prod_skus, databaseUpdate_counter)

                        databaseUpdate_label = "Checking lzDB products"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.products, databaseUpdate_counter)

                        databaseUpdate_label = "Checking lzDB qcall"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qcall, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB qnumber"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qnumber, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB qnumber_hist"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qnumber_hist, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB qnumber_hist_deleted"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qnumber_hist_deleted, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB qnumber_hist_discarded"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qnumber_hist_discarded, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB qnumber_hist_online"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qnumber_hist_online, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB qsett"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qsett, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB qstatus"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.qstatus, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB receiptless_customer_info"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.receiptless_customer_info, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB report"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.report, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB report_category"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.report_category, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB report_range"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.report_range, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB report_sent_hist"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.report_sent_hist, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB SMTP"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.SMTP, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB stock_count_temp"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.stock_count_temp, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB terminal_list"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.terminal_list, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB updatedTable"
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.updatedTable, databaseUpdate_counter)
                        databaseUpdate_label = "Checking lzDB video"
                        ' The lzDB group ends with video. The aipos group follows inside the same
                        ' title check, so a title without the primary-database text skips both
                        ' groups.
                        Call DB.checkTable(DB.LzdbCmd, DB.lzdbTables, lzDB.lzdbtable.video, databaseUpdate_counter)

                        'check aipos
                        DB.cacheFieldLength_aipos()
                        ' The aipos checks use DB.getAIPOScmd and DB.aiposTables, and
                        ' DB.cacheFieldLength_aipos is called just before them rather than the
                        ' lzDB call. A new aipos table belongs after that call.
                        databaseUpdate_label = "Checking aipos cust_search"
                        Call DB.checkTable(DB.getAIPOScmd, DB.aiposTables, lzDB.aipos.cust_search, databaseUpdate_counter)
                        databaseUpdate_label = "Checking aipos cust_search_dist"
                        Call DB.checkTable(DB.getAIPOScmd, DB.aiposTables, lzDB.aipos.cust_search_dist, databaseUpdate_counter)

                        databaseUpdate_label = "Checking aipos cust_search_mode"
                        ' The aipos group has three checks. The whole lzDB and aipos section sits
                        ' inside the DATABASE block, so a run whose module string lacks both ALL
                        ' and DATABASE never reaches it.
                        Call DB.checkTable(DB.getAIPOScmd, DB.aiposTables, lzDB.aipos.cust_search_mode, databaseUpdate_counter)

                    End If
                End If


            End If

            ' Receipt updating runs for ALL or TAX, whether or not the DATABASE block ran first.
            If updateModule.Contains("ALL") Or updateModule.Contains("TAX") Then
                'Update Receipts TAX Code from ID to UUID
                databaseUpdate_label = "Calculating total receipts"
                ' The total and current receipt counts are passed in, and the timer reads them on
                ' every tick. As soon as totalReceiptCount holds a positive value, the timer
                ' overwrites the status text with the receipt fraction, so the "Calculating total
                ' receipts" text shows only until the total is set.
                _sqlce_cls.updateReceipts(databaseUpdate_counter, "", totalReceiptCount, currentReceiptCount)
            End If

            If updateModule.Contains("ALL") Or updateModule.Contains("ONHAND") Then
                'Populate inventoryitem_onhand
                databaseUpdate_label = "Populating Onhand"
                ' On the full path, populate_onhand gets empty strings for the last two arguments,
                ' whereas the Else branch passes the current branch and itemuuidList. The item
                ' counts feed the timer's onhand fraction.
                _sqlce_cls.populate_onhand(databaseUpdate_counter, totalItemsCount, currentItemsCount, "", "")
            End If

            ' The vendor-item step needs both a matching module and a value of 10216 or less from
            ' getDatabaseVersion_db. With 10216 it runs; with 10217 it is skipped. And evaluates
            ' both sides, so the version is read even when the module test fails. It is read
            ' before setDatabaseVersion at the end of this method.
            If (updateModule.Contains("ALL") Or updateModule.Contains("VENDORITEMS")) And _sqlce_cls.getDatabaseVersion_db <= 10216 Then
                databaseUpdate_label = "Updating Vendor Items"
                _sqlce_cls.update_vendor_items(databaseUpdate_counter)
            End If

        Else
            ' Partial path, taken when getDatabaseVersion_db returns False. Only ONHAND is
            ' honoured here: updateModule "ALL" alone does nothing on this path except the shared
            ' tail. The table checks, receipts and vendor items are all skipped.
            If updateModule.Contains("ONHAND") Then
                'Populate inventoryitem_onhand
                databaseUpdate_label = "Populating Onhand"
                ' The counter and current item count are zeroed so the display starts from 0
                ' instead of leftover values. The item total is left for populate_onhand to fill.
                databaseUpdate_counter = 0
                currentItemsCount = 0
                ' Scopes the rebuild to WELSALIX3x.currentBranchUUID and to the caller's
                ' itemuuidList. Set itemuuidList before showing the form for it to reach this
                ' call.
                _sqlce_cls.populate_onhand(databaseUpdate_counter, totalItemsCount, currentItemsCount, WELSALIX3x.currentBranchUUID, itemuuidList)
            End If
        End If


        ' Runs on both paths. It receives the label and counter fields, so whatever it reports
        ' shows in the same progress display.
        _sqlce_cls.alterAC_Notice(databaseUpdate_label, databaseUpdate_counter)

        ' Runs once per run on both paths, after every module step has finished.
        _sqlce_cls.recalcPettyCashCache()

        ' The version is recorded only when no cancel was requested. A run where Cancel was
        ' clicked leaves the stored version as it was, even if the worker got this far before the
        ' timer aborted it.
        If cancelUpdate = False Then
            Call _sqlce_cls.setDatabaseVersion(varDatabaseVersion)
        End If

        ' Tells the timer that the worker is finished. The timer then stops and, if closeDone is
        ' True, closes the form.
        databaseDone = True


    End Sub

    ''' <summary>
    ''' Polls the worker on the UI thread. It copies the progress fields into the labels, builds
    ''' fraction text from the counts, carries a cancel request to the update class, and closes the
    ''' form when the run ends. The three blocks run in this order on every tick, so a cancel that
    ''' completes on a tick closes the form on that same tick.
    ''' </summary>
    Private Sub timerUpdate_Tick(sender As System.Object, e As System.EventArgs) Handles timerUpdate.Tick
        ' Progress is copied only while the thread is alive. The fraction text built below appears
        ' on the following tick, because lblInfo has already been set from the old value on this
        ' one.
        If dbupdate.IsAlive Then
            lblCounter.Text = databaseUpdate_counter.ToString
            lblInfo.Text = databaseUpdate_label
            ' With 120 of 500 receipts done, the text becomes "Checking receipt tax columns
            ' (120/500)". The receipt fraction wins over the onhand fraction whenever the receipt
            ' total is positive.
            If totalReceiptCount > 0 Then
                databaseUpdate_label = "Checking receipt tax columns (" & currentReceiptCount & "/" & totalReceiptCount & ")"
            ElseIf totalItemsCount > 0 Then
                totalReceiptCount = 0

                ' With 30 of 200 items done, the text reads "Populating Onhand (30/200)".
                databaseUpdate_label = "Populating Onhand (" & currentItemsCount & "/" & totalItemsCount & ")"
            End If
        End If

        ' Cancelling is a handshake. The flag is copied to _sqlce_cls.cancelUpdate on every tick
        ' until the class reports cancelUpdateComplete, and only then is the worker aborted.
        If cancelUpdate Then
            _sqlce_cls.cancelUpdate = True
            If _sqlce_cls.cancelUpdateComplete Then
                ' Thread.Abort raises a ThreadAbortException in the worker, so its remaining
                ' steps, including the version write and its own databaseDone, do not run. Polling
                ' is stopped right after.
                dbupdate.Abort()
                timerUpdate.Stop()
                ' Set here because the aborted worker never reaches its own databaseDone
                ' assignment. The block below then closes the form on this same tick when
                ' closeDone is True.
                databaseDone = True
                ' Both library flags are cleared because _sqlce_cls comes from the caller and may
                ' serve another run, which would otherwise see a cancel straight away.
                _sqlce_cls.cancelUpdate = False
                _sqlce_cls.cancelUpdateComplete = False
            End If
        End If

        ' Stops and disables the timer, so no further ticks read the finished thread or touch the
        ' form after it closes.
        If databaseDone Then
            timerUpdate.Stop()
            timerUpdate.Enabled = False
            ' With closeDone False, the form stays open after the run and the caller is
            ' responsible for closing it.
            If closeDone Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts the worker only after the form is first displayed, so the progress window is visible
    ''' before any long work begins.
    ''' </summary>
    Private Sub frmUpdateDatabase_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' The lambda passes the updateModule field into loadSQLceDatabase on the new thread. A
        ' thread created this way is a foreground thread, so the process stays alive until it
        ' finishes or is aborted.
        dbupdate = New Threading.Thread(Sub() loadSQLceDatabase(updateModule))
        dbupdate.Start()
    End Sub

    ''' <summary>
    ''' Only raises the local flag. The actual stop happens in the timer, which waits for the update
    ''' class to confirm before aborting the worker.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        cancelUpdate = True
    End Sub

End Class
