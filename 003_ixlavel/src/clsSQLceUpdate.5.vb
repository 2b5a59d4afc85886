' Adds missing indexes, and for one table a primary key, to a database schema, one table per call.
' CREATEINDEX picks one command object: a SQL Server, SQL Server Compact or MySQL command passed
' by the caller, or else the one from db.getCmd. It opens that command's connection, runs the
' single Select Case branch for the given sqltable value, and then closes the connection. Each
' branch follows one pattern: it asks isIndexExists about an index by name alone, and only when
' that returns False does it set CommandText to a T-SQL CREATE INDEX, replace it with the result
' of tsql_mysql.t_my, and execute it. Because every statement is guarded this way, a repeat call
' for the same table only runs the statements whose checks report the index as absent. The chosen
' command's connection must be closed when the method is called, because the method opens it
' itself.
Imports System.Data.SqlServerCe
Imports MySql.Data.MySqlClient
Partial Public Class clsSQLceUpdate
    ''' <summary>
    ''' Parameters come in flag/command pairs, and a flag has effect only with its matching command.
    ''' Example: CREATEINDEX(sqltable.pos, newDBMY:=True, scDBMY:=myCmd) runs the pos branch on
    ''' myCmd and its connection. CREATEINDEX(sqltable.pos) with no optional arguments uses the
    ''' command returned by db.getCmd. A tableName with no matching Case still opens and closes the
    ''' connection but runs nothing.
    ''' </summary>
    Sub CREATEINDEX(ByVal tableName As sqltable, Optional newDB As Boolean = False, Optional ByVal scDB As SqlClient.SqlCommand = Nothing, Optional newDBCE As Boolean = False, Optional ByVal scDBCE As SqlCeCommand = Nothing, Optional newDBMY As Boolean = False, Optional ByVal scDBMY As MySqlCommand = Nothing)
        ' Declared with no type, so cmd is an Object and every later use of Connection,
        ' CommandText and ExecuteNonQuery is bound at run time. This late binding lets one body
        ' drive SqlCommand, SqlCeCommand and MySqlCommand through the same member names. Giving
        ' cmd one concrete command type would stop the other two paths from compiling or binding.
        Dim cmd
        ' The flags are tested in a fixed order and the first True one wins. If newDB and newDBMY
        ' are both True, scDB is used and scDBMY is ignored. If a flag is True but its command was
        ' left as Nothing, cmd is Nothing and the Open call below fails with an exception before
        ' any check runs.
        If newDB = True Then
            ' The caller owns scDB; the method only opens and closes its connection and overwrites
            ' its CommandText, so the command comes back holding the last statement text that ran.
            cmd = scDB
        ElseIf newDBCE = True Then
            ' Taken only when newDB is False and newDBCE is True, so SQL Server Compact is reached
            ' only when the SQL Server flag is off.
            cmd = scDBCE
        ElseIf newDBMY = True Then
            ' Taken only when both earlier flags are False. This command runs the same T-SQL texts
            ' after each one goes through t_my.
            cmd = scDBMY
        Else
            ' With every flag False, the command comes from db.getCmd. Whatever it returns must
            ' already have a Connection, because the next statement opens that connection
            ' directly.
            cmd = db.getCmd
        End If
        ' Opened once and held for every check and statement in the chosen branch. An ADO.NET
        ' connection that is already open throws when Open is called again, so the caller must
        ' pass it closed. No Try/Finally wraps the work, so if a check or an ExecuteNonQuery
        ' throws, control leaves before the Close at the end and the connection stays open.
        cmd.Connection.Open()
        ' Only one branch runs, chosen by the enum value. Values with no Case here run no
        ' statements, because there is no Case Else.
        Select Case tableName
            'check&create index
            Case sqltable.ac_notice
                ' isIndexExists is given only the index name, not the table. The CREATE below runs
                ' only when it returns False, which is why a second call for ac_notice skips
                ' indexes that are already reported.
                If isIndexExists("refuuid_type") = False Then
                    ' A composite index led by notice_type. It serves filters on notice_type, or
                    ' on notice_type and refuuid together. A filter on refuuid alone cannot seek
                    ' on it, and the single-column refuuid_only index below covers that case.
                    cmd.CommandText = "CREATE INDEX [refuuid_type] ON [ac_notice] ([notice_type], [refuuid])"
                    ' The T-SQL text, with its square-bracket identifiers, is replaced by whatever
                    ' tsql_mysql.t_my returns before it is executed. Every CREATE INDEX in this
                    ' method goes through this same call, so a new index added here should be
                    ' written in the same T-SQL form and sent through t_my the same way.
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    ' ExecuteNonQuery is used because CREATE INDEX returns no rows. Any error the
                    ' database raises, such as an unknown column name, leaves the method as an
                    ' exception and skips the statements that follow.
                    cmd.ExecuteNonQuery()
                End If
                ' The string given to the check and the name in the CREATE text are the same. If
                ' one were changed without the other, the check would never see the created index
                ' and the CREATE would be tried again on every call.
                If isIndexExists("refuuid_only") = False Then
                    cmd.CommandText = "CREATE INDEX [refuuid_only] ON [ac_notice] ([refuuid])"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                ' DESC on created_on stores the newest notices first in the index, matching reads
                ' that list notices by creation time in descending order.
                If isIndexExists("ac_notice_created_on_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [ac_notice_created_on_idx] ON [ac_notice] ([created_on] DESC)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            ' The admin statements use bare identifiers and end with a semicolon, unlike the
            ' bracketed ac_notice statements. Both forms are passed through the same t_my call
            ' before execution.
            Case sqltable.admin
                If isIndexExists("admin_admin_id_idx") = False Then
                    cmd.CommandText = "CREATE INDEX admin_admin_id_idx ON admin(admin_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                ' adminuuid gets its own index apart from admin_id, so a lookup by either key can
                ' seek without a combined index.
                If isIndexExists("admin_adminuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX admin_adminuuid_idx ON admin(adminuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.affiliate_commission_history
                ' One index on receiver_uuid. It lets rows for one receiver be found without
                ' scanning the whole history table.
                If isIndexExists("receiver_uuid_affiliate_commission_history_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [receiver_uuid_affiliate_commission_history_idx] ON [affiliate_commission_history] ([receiver_uuid])"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.affiliate_upline
                ' Only customeruuid is indexed for affiliate_upline, so it supports finding the
                ' upline rows of one customer.
                If isIndexExists("upline_customeruuid") = False Then
                    cmd.CommandText = "CREATE INDEX [upline_customeruuid] ON [affiliate_upline] ([customeruuid])"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.attendance
                ' The columns are ordered branchuuid, locuuid, then punch_in_out descending. A
                ' query for one branch and location can seek to that pair and read punches newest
                ' first. A query by locuuid without branchuuid cannot use the leading column to
                ' seek.
                If isIndexExists("attendance_branchuuid_locuuid_punch_in_out_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [attendance_branchuuid_locuuid_punch_in_out_idx] ON [attendance] ([branchuuid], [locuuid],[punch_in_out] DESC)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.bank_reconciliation
                ' bank_reconciliation and bank_recondetail each get one index on their own uuid
                ' column. The column names are bare inside otherwise bracketed text, which is
                ' still valid T-SQL before t_my is applied.
                If isIndexExists("bank_reconciliation_reconuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [bank_reconciliation_reconuuid_idx] ON [bank_reconciliation] (reconuuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.bank_recondetail
                If isIndexExists("bank_recondetail_bankrecondtluuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [bank_recondetail_bankrecondtluuid_idx] ON [bank_recondetail] (bankrecondtluuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.deliveryorder
                ' deliveryorder gets five separate indexes, each with its own check. If the table
                ' already has the first two, say, only the remaining three CREATE statements run,
                ' in the order written.
                If isIndexExists("deliveryorder_companyid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorder_companyid_idx] ON [deliveryorder] (companyid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("deliveryorder_customeruuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorder_customeruuid_idx] ON [deliveryorder] (customeruuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("deliveryorder_douuid_companyid_idx") = False Then
                    ' douuid leads this composite, so it serves lookups by douuid alone or by
                    ' douuid with companyid. Lookups by companyid alone are served by
                    ' deliveryorder_companyid_idx above.
                    cmd.CommandText = "CREATE INDEX [deliveryorder_douuid_companyid_idx] ON [deliveryorder] (douuid, companyid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("deliveryorder_souuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorder_souuid_idx] ON [deliveryorder] (souuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                ' tax_jvuuid is indexed on its own, so a delivery order can be found from that
                ' reference value.
                If isIndexExists("deliveryorder_tax_jvuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorder_tax_jvuuid_idx] ON [deliveryorder] (tax_jvuuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.deliveryorderdetail
                ' deliveryorderdetail gets single-column indexes on douuid, itemuuid and
                ' dodtluuid, plus three pairs that put companyid second.
                If isIndexExists("deliveryorderdetail_douuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorderdetail_douuid_idx] ON [deliveryorderdetail] (douuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("deliveryorderdetail_itemuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorderdetail_itemuuid_idx] ON [deliveryorderdetail] (itemuuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                ' documentuuid and documentno are each paired with companyid as the trailing
                ' column. A search for one document uuid or number within one company can then
                ' seek on both columns with one index.
                If isIndexExists("deliveryorderdetail_documentuuid_companyid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorderdetail_documentuuid_companyid_idx] ON [deliveryorderdetail] (documentuuid, companyid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("deliveryorderdetail_documentno_companyid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorderdetail_documentno_companyid_idx] ON [deliveryorderdetail] (documentno, companyid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("deliveryorderdetail_dodtluuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorderdetail_dodtluuid_idx] ON [deliveryorderdetail] (dodtluuid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                ' dodtluuid appears both alone and with companyid. The two-column index also
                ' serves dodtluuid-only filters because dodtluuid leads it.
                If isIndexExists("deliveryorderdetail_dodtluuid_companyid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [deliveryorderdetail_dodtluuid_companyid_idx] ON [deliveryorderdetail] (dodtluuid, companyid)"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.sms_reply
                ' A UNIQUE index speeds lookups by mo_id and rejects a second row with the same
                ' value. If the table already holds repeated mo_id values, the CREATE fails and
                ' the exception leaves the method.
                If isIndexExists("sms_reply_mo_id") = False Then
                    cmd.CommandText = "CREATE UNIQUE INDEX [sms_reply_mo_id] ON [sms_reply] ([mo_id])"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventoryitem_onhand_cache
                ' The cache table is indexed on itemuuid alone and on itemuuid with locuuid. A
                ' filter on locuuid alone cannot seek on either index.
                If isIndexExists("onhand_itemuuid_cache_idx") = False Then
                    cmd.CommandText = "CREATE INDEX onhand_itemuuid_cache_idx ON inventoryitem_onhand_cache(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("onhand_itemuuid_locuuid_cache_idx") = False Then
                    cmd.CommandText = "CREATE INDEX onhand_itemuuid_locuuid_cache_idx ON inventoryitem_onhand_cache(itemuuid, locuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventoryitem
                ' The inventoryitem statements are written in two styles, bare and bracketed. t_my
                ' receives each form as written.
                If isIndexExists("itemuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX itemuuid_idx ON inventoryitem(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("comp_mfg") = False Then
                    ' comp_mfg leads with companyid. It serves a mfgcode lookup only when
                    ' companyid is filtered too, e.g. WHERE companyid = @c AND mfgcode = @m, and
                    ' not a mfgcode lookup across all companies.
                    cmd.CommandText = "CREATE INDEX [comp_mfg] ON [inventoryitem] ([companyid], [mfgcode])"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventorylocation
                ' A single guarded statement on locuuid. A further index on this table would go in
                ' as another If block of the same form.
                If isIndexExists("inventorylocation_locuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX inventorylocation_locuuid_idx ON inventorylocation(locuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.itemcategory
                ' itemcategory is indexed on categoryuuid only.
                If isIndexExists("itemcategory_categoryuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX itemcategory_categoryuuid_idx ON itemcategory(categoryuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventoryitem_balance
                ' inventoryitem_balance gets two single-column indexes, on itemuuid and on
                ' balanceuuid. Whether a statement is bracketed does not change which columns it
                ' indexes.
                If isIndexExists("inventoryitem_balance_itemuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX inventoryitem_balance_itemuuid_idx ON inventoryitem_balance(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("inventoryitem_balance_balanceuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX [inventoryitem_balance_balanceuuid_idx] ON [inventoryitem_balance] ([balanceuuid]);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.invoicedetail
                ' invoicedetail is indexed on its parent invoiceuuid, so the detail lines of one
                ' invoice can be found with a seek.
                If isIndexExists("invoicedetail_invoiceuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX invoicedetail_invoiceuuid_idx ON invoicedetail(invoiceuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.invpodetail
                ' invpodetail is indexed on its parent pouuid and on its own podtluuid. This
                ' covers both fetching all lines of an order and fetching one line directly.
                If isIndexExists("invpodetail_pouuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX invpodetail_pouuid_idx ON invpodetail(pouuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("invpodetail_podtluuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX invpodetail_podtluuid_idx ON invpodetail(podtluuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer_uuid
                ' customer_uuid is indexed on customeruuid only.
                If isIndexExists("custuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX custuuid_idx ON customer_uuid(customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.contacthistory
                ' contacthistory gets three single-column indexes: histuuid, taskuuid and
                ' customeruuid. Each is checked under the exact name used in its CREATE text.
                If isIndexExists("contacthistory_histuud") = False Then
                    cmd.CommandText = "CREATE INDEX [contacthistory_histuud] ON [contacthistory] ([histuuid]);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("contact_taskuuid") = False Then
                    cmd.CommandText = "CREATE INDEX [contact_taskuuid] ON [contacthistory] ([taskuuid])"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("contacthistory_customeruuid") = False Then
                    cmd.CommandText = "CREATE INDEX [contacthistory_customeruuid] ON [contacthistory] ([customeruuid])"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.contacthistory_temp
                ' contacthistory_temp is indexed on histuuid only.
                If isIndexExists("contacthistory_temp_histuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX contacthistory_temp_histuuid_idx ON contacthistory_temp(histuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.contacthistory_task
                ' contacthistory_task gets four single-column indexes: task_uuid, customeruuid,
                ' eventuuid and refuuid. Each supports lookups from a different related record.
                If isIndexExists("contacthistory_task_task_uuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX contacthistory_task_task_uuid_idx ON contacthistory_task(task_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("contacthistory_task_customeruuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX contacthistory_task_customeruuid_idx ON contacthistory_task(customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("contacthistory_task_eventuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX contacthistory_task_eventuuid_idx ON contacthistory_task(eventuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("contacthistory_task_refuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX contacthistory_task_refuuid_idx ON contacthistory_task(refuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.po
                ' UNIQUE on pouuid, so every po row must carry a distinct pouuid. Creation fails
                ' if the table already has a repeated value.
                If isIndexExists("pouuid_idx") = False Then
                    cmd.CommandText = "CREATE UNIQUE INDEX pouuid_idx ON po(pouuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.po_temp
                ' po_temp gets the same unique rule on pouuid under its own index name.
                If isIndexExists("po_temp_pouuid_idx") = False Then
                    cmd.CommandText = "CREATE UNIQUE INDEX po_temp_pouuid_idx ON po_temp(pouuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos
                ' pos gets twenty indexes here, the most of any branch, each with its own check.
                ' The statements run one by one in the order written, and this method starts no
                ' transaction, so a failure partway through leaves the earlier indexes in place. A
                ' rerun then skips those indexes and tries again from the one that failed.
                If isIndexExists("posuuid_idx") = False Then
                    ' posuuid is made UNIQUE here, so each pos row has a distinct posuuid. If the
                    ' existing data repeats a posuuid, this CREATE fails before any later pos
                    ' index is attempted.
                    cmd.CommandText = "CREATE UNIQUE INDEX posuuid_idx ON pos(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("poscustomeruuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX poscustomeruuid_idx ON pos(customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuid_companyid_idx") = False Then
                    ' posuuid leads and companyid follows. Equality on both columns seeks
                    ' directly, and a posuuid-only filter can still use this index.
                    cmd.CommandText = "CREATE INDEX posuuid_companyid_idx ON pos(posuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_branchuuid_idx") = False Then
                    ' The company-prefixed indexes from here on all lead with companyid. Each
                    ' serves queries scoped to one company that then filter or sort on the second
                    ' column, e.g. companyid = @c with transdate between two dates.
                    cmd.CommandText = "CREATE INDEX pos_company_branchuuid_idx ON pos(companyid,branchuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_transno_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_company_transno_idx ON pos(companyid,transno);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_transdate_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_company_transdate_idx ON pos(companyid,transdate);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_datecreation_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_company_datecreation_idx ON pos(companyid,datecreation);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_personid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_company_personid_idx ON pos(companyid,personid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_offline_idx") = False Then
                    ' offline is indexed alone and again after posuuid below. The single-column
                    ' index serves filters on offline across all rows.
                    cmd.CommandText = "CREATE INDEX pos_offline_idx ON pos(offline);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_posuuid_offline_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_posuuid_offline_idx ON pos(posuuid,offline);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_posuuid_posted_mall_idx") = False Then
                    ' posuuid with posted_mall lets a check of one sale's posted_mall value be
                    ' answered from the index.
                    cmd.CommandText = "CREATE INDEX pos_posuuid_posted_mall_idx ON pos(posuuid,posted_mall);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_dbver_idx") = False Then
                    ' dbver gets its own single-column index.
                    cmd.CommandText = "CREATE INDEX pos_dbver_idx ON pos(dbver);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_datecreation_transdate_idx") = False Then
                    ' Both columns are descending, so the newest datecreation comes first, and
                    ' rows with equal datecreation are ordered newest transdate first. Bracketed
                    ' names sit inside an otherwise bare statement.
                    cmd.CommandText = "CREATE INDEX pos_datecreation_transdate_idx ON pos([datecreation] desc, [transdate] desc);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_post_date_idx") = False Then
                    ' companyid with post_date, following the same company-first pattern as the
                    ' transdate and datecreation indexes above.
                    cmd.CommandText = "CREATE INDEX pos_company_post_date_idx ON pos(companyid,post_date);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_tableno_void_transno_transdate_idx") = False Then
                    ' A four-column index led by tableno. It can seek on a given tableno, then
                    ' void, then transno, then transdate, in that order. A filter that leaves out
                    ' tableno cannot seek on it.
                    cmd.CommandText = "CREATE INDEX pos_tableno_void_transno_transdate_idx ON pos(tableno, void, transno, transdate);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_companyid_alert1_idx") = False Then
                    ' alert1, alert2 and alert3 each get their own index paired with companyid. A
                    ' composite seeks on a later column only after the earlier ones are fixed, so
                    ' one combined index could not serve a filter on alert3 alone within a
                    ' company.
                    cmd.CommandText = "CREATE INDEX pos_companyid_alert1_idx ON pos(companyid, alert1);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_companyid_alert2_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_companyid_alert2_idx ON pos(companyid, alert2);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_companyid_alert3_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_companyid_alert3_idx ON pos(companyid, alert3);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_status_idx") = False Then
                    ' status is indexed alone, so a filter on status across all companies can seek
                    ' on it.
                    cmd.CommandText = "CREATE INDEX pos_status_idx ON pos([status]);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_voiddate_idx") = False Then
                    ' companyid with voiddate, for company-scoped filters on the void date.
                    cmd.CommandText = "CREATE INDEX pos_company_voiddate_idx ON pos(companyid,voiddate);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_ext
                If isIndexExists("pos_ext_posuuid_idx") = False Then
                    ' pos_ext is indexed on posuuid only, so its extension rows for one sale can
                    ' be found directly.
                    cmd.CommandText = "CREATE INDEX pos_ext_posuuid_idx ON pos_ext(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_dummy
                ' pos_dummy repeats the first six pos indexes under names ending in _dummy, with
                ' posuuid again UNIQUE. The other pos indexes have no counterpart here.
                If isIndexExists("posuuid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE UNIQUE INDEX posuuid_dummy_idx ON pos_dummy(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("poscustomeruuid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX poscustomeruuid_dummy_idx ON pos_dummy(customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuid_companyid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuid_companyid_dummy_idx ON pos_dummy(posuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_branchuuid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_company_branchuuid_dummy_idx ON pos_dummy(companyid,branchuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_transno_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_company_transno_dummy_idx ON pos_dummy(companyid,transno);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_company_transdate_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_company_transdate_dummy_idx ON pos_dummy(companyid,transdate);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_uuid
                If isIndexExists("pos_uuid_pos_uuid_idx") = False Then
                    ' pos_uuid gets two single-column indexes, on pos_uuid and on post_date.
                    cmd.CommandText = "CREATE INDEX pos_uuid_pos_uuid_idx ON pos_uuid(pos_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_uuid_post_date_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_uuid_post_date_idx ON pos_uuid(post_date);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.posdetail
                ' posdetail indexes posuuid alone, posuuid with itemuuid, and posuuid with
                ' itemuuid and companyid. Each wider index also serves filters on its leading
                ' columns.
                If isIndexExists("posuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuid_idx ON posdetail(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuid_itemuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuid_itemuuid_idx ON posdetail(posuuid,itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuid_itemuuid_companyid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuid_itemuuid_companyid_idx ON posdetail(posuuid,itemuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_dtl_itemuuid_idx") = False Then
                    ' itemuuid gets its own index, because the posuuid-led indexes above cannot
                    ' seek when only the item is known.
                    cmd.CommandText = "CREATE INDEX pos_dtl_itemuuid_idx ON posdetail(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_dtl_companyid_parent_itemuuid_itemuuid_idx") = False Then
                    ' The order companyid, parent_itemuuid, itemuuid supports finding the child
                    ' lines of one parent item within one company, optionally narrowed to one
                    ' child item.
                    cmd.CommandText = "CREATE INDEX pos_dtl_companyid_parent_itemuuid_itemuuid_idx ON posdetail(companyid,parent_itemuuid,itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_dtl_posdetailuuid_idx") = False Then
                    ' UNIQUE on posdetailuuid. Repeated detail uuids already in the table would
                    ' make this CREATE fail.
                    cmd.CommandText = "CREATE UNIQUE INDEX pos_dtl_posdetailuuid_idx ON posdetail(posdetailuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.posdetail_dummy
                ' posdetail_dummy mirrors the first four posdetail indexes under _dummy names and
                ' has no unique index.
                If isIndexExists("posuuid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuid_dummy_idx ON posdetail_dummy(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuid_itemuuid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuid_itemuuid_dummy_idx ON posdetail_dummy(posuuid,itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuid_itemuuid_companyid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuid_itemuuid_companyid_dummy_idx ON posdetail_dummy(posuuid,itemuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_dtl_itemuuid_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_dtl_itemuuid_dummy_idx ON posdetail_dummy(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_payment
                If isIndexExists("posuuid_idx") = False Then
                    ' pos_payment is indexed on posuuid, posuuid with payment_type, and transno,
                    ' so the payments of one sale, or of one sale and type, can be found with a
                    ' seek.
                    cmd.CommandText = "CREATE INDEX posuuid_idx ON pos_payment(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuidpaymenttype_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuidpaymenttype_idx ON pos_payment(posuuid,payment_type);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_transno") = False Then
                    cmd.CommandText = "CREATE INDEX pos_payment_transno ON pos_payment(transno);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_amount_paidamount_payment_type_idx") = False Then
                    ' amount leads this index, so it seeks on amount, or on amount and paidamount,
                    ' then payment_type. A filter on payment_type alone is served by no index in
                    ' this branch.
                    cmd.CommandText = "CREATE INDEX pos_payment_amount_paidamount_payment_type_idx ON pos_payment(amount, paidamount, payment_type);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_payment_hist
                If isIndexExists("pos_payment_hist_id_idx") = False Then
                    ' pos_payment_hist gets six single-column indexes: its id, its uuid, transno,
                    ' posuuid, posid and insertdate. Each column can be sought independently.
                    cmd.CommandText = "CREATE INDEX pos_payment_hist_id_idx ON pos_payment_hist(pos_payment_hist_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_hist_uuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_payment_hist_uuid_idx ON pos_payment_hist(pos_payment_hist_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_hist_transno_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_payment_hist_transno_idx ON pos_payment_hist(transno);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_hist_posuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_payment_hist_posuuid_idx ON pos_payment_hist(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_hist_posid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_payment_hist_posid_idx ON pos_payment_hist(posid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_hist_insertdate_idx") = False Then
                    ' insertdate is indexed alone so history rows can be read by insertion time
                    ' range.
                    cmd.CommandText = "CREATE INDEX pos_payment_hist_insertdate_idx ON pos_payment_hist(insertdate);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_payment_dummy
                If isIndexExists("posuuid_dummy_idx") = False Then
                    ' pos_payment_dummy mirrors the posuuid, posuuid with payment_type, and
                    ' transno indexes of pos_payment under its own names.
                    cmd.CommandText = "CREATE INDEX posuuid_dummy_idx ON pos_payment_dummy(posuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posuuidpaymenttype_dummy_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posuuidpaymenttype_dummy_idx ON pos_payment_dummy(posuuid,payment_type);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_payment_dummy_transno_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_payment_dummy_transno_idx ON pos_payment_dummy(transno);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_progress_status
                If isIndexExists("pos_progress_status_pos_prog_id_idx") = False Then
                    ' pos_progress_status is indexed on pos_prog_id, on a three-column key, and on
                    ' posdtluuid.
                    cmd.CommandText = "CREATE INDEX pos_progress_status_pos_prog_id_idx ON pos_progress_status(pos_prog_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_progress_status_posuuid_status_cancelnotice_idx") = False Then
                    ' posuuid, status, cancelnotice: the progress rows of one sale with a given
                    ' status, and optionally a cancelnotice value, can be found with one seek on
                    ' this index.
                    cmd.CommandText = "CREATE INDEX pos_progress_status_posuuid_status_cancelnotice_idx ON pos_progress_status(posuuid, status, cancelnotice);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("pos_progress_status_posdtluuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX pos_progress_status_posdtluuid_idx ON pos_progress_status(posdtluuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_total_sales_temp
                If isIndexExists("pos_total_sales_temp_posuuid_idx") = False Then
                    ' The index name mentions posuuid, but the column it indexes is zposuuid.
                    cmd.CommandText = "CREATE INDEX pos_total_sales_temp_posuuid_idx ON pos_total_sales_temp(zposuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer
                ' customer gets five single-column indexes: customeruuid, comname,
                ' custom_member_no, admin_id and datedelete. These cover lookup by key, by name,
                ' by member number, by owner and by deletion date.
                If isIndexExists("customeruuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX customeruuid_idx ON customer(customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("comname_idx") = False Then
                    cmd.CommandText = "CREATE INDEX comname_idx ON customer(comname);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("custom_member_no_idx") = False Then
                    cmd.CommandText = "CREATE INDEX custom_member_no_idx ON customer(custom_member_no);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("customer_admin_id_idx") = False Then
                    cmd.CommandText = "CREATE INDEX customer_admin_id_idx ON customer(admin_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("customer_datedelete_idx") = False Then
                    ' datedelete is indexed so rows can be filtered on the deletion date with a
                    ' seek rather than a full scan.
                    cmd.CommandText = "CREATE INDEX customer_datedelete_idx ON customer(datedelete);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer_family
                If isIndexExists("family_uuid_idx") = False Then
                    ' UNIQUE on family_uuid, so no two customer_family rows share it, and existing
                    ' repeats make the CREATE fail.
                    cmd.CommandText = "CREATE UNIQUE INDEX family_uuid_idx ON customer_family(family_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer_family_relation
                If isIndexExists("relation_uuid_idx") = False Then
                    ' The same unique rule applies to relation_uuid in customer_family_relation.
                    cmd.CommandText = "CREATE UNIQUE INDEX relation_uuid_idx ON customer_family_relation(relation_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer_credit
                If isIndexExists("customer_credit_cuuid_idx") = False Then
                    ' customer_credit is indexed on customeruuid, so one customer's credit rows
                    ' can be found directly.
                    cmd.CommandText = "CREATE INDEX customer_credit_cuuid_idx ON customer_credit(customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.crm_case
                If isIndexExists("crm_case_crmuuid_idx") = False Then
                    ' crm_case uses the column company_id rather than companyid. Its crmuuid and
                    ' its case_no are each indexed with company_id as the second column.
                    cmd.CommandText = "CREATE INDEX crm_case_crmuuid_idx ON crm_case(crmuuid,company_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("crm_case_crm_cases_id_idx") = False Then
                    cmd.CommandText = "CREATE INDEX crm_case_crm_cases_id_idx ON crm_case(crm_cases_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("crm_case_caseno_idx") = False Then
                    cmd.CommandText = "CREATE INDEX crm_case_caseno_idx ON crm_case(case_no,company_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.crm_case_history
                If isIndexExists("crm_case_history_histuuid_idx") = False Then
                    ' crm_case_history, crm_case_member and crm_case_pic each get one index on
                    ' their own uuid column.
                    cmd.CommandText = "CREATE INDEX crm_case_history_histuuid_idx ON crm_case_history(histuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.crm_case_member
                If isIndexExists("crm_case_member_case_memuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX crm_case_member_case_memuuid_idx ON crm_case_member(case_memuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.crm_case_pic
                If isIndexExists("crm_case_pic_crm_case_picuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX crm_case_pic_crm_case_picuuid_idx ON crm_case_pic(crm_case_picuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.crm_my_calls_detail
                If isIndexExists("crm_my_calls_detail_crm_mycall_detail_uuid_idx") = False Then
                    ' crm_my_calls_detail gets six indexes. Apart from its own uuid, each combines
                    ' a lookup column with companyid.
                    cmd.CommandText = "CREATE INDEX crm_my_calls_detail_crm_mycall_detail_uuid_idx ON crm_my_calls_detail(crm_mycall_detail_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("crm_my_calls_detail_customer_uuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX crm_my_calls_detail_customer_uuid_idx ON crm_my_calls_detail(customer_uuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("crm_my_calls_detail_assign_to_idx") = False Then
                    ' assign_to, created_by, companyid: a seek needs assign_to fixed first, then
                    ' narrows by creator and company.
                    cmd.CommandText = "CREATE INDEX crm_my_calls_detail_assign_to_idx ON crm_my_calls_detail(assign_to,created_by,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("crm_my_calls_detail_related_to_uuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX crm_my_calls_detail_related_to_uuid_idx ON crm_my_calls_detail(companyid,related_to_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("crm_my_calls_detail_call_date_idx") = False Then
                    ' call_date sits between companyid and related_to_uuid. A date range within
                    ' one company uses the first two columns, and related_to_uuid narrows further
                    ' only when call_date is matched exactly.
                    cmd.CommandText = "CREATE INDEX crm_my_calls_detail_call_date_idx ON crm_my_calls_detail(companyid,call_date,related_to_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("crm_my_calls_detail_related_to_id_idx") = False Then
                    ' related_to_id leads, then companyid, then related_to_type, so a lookup
                    ' starting from the related id can seek on it.
                    cmd.CommandText = "CREATE INDEX crm_my_calls_detail_related_to_id_idx ON crm_my_calls_detail(related_to_id,companyid,related_to_type);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.contact_assignto
                If isIndexExists("contact_assignto_companyid_idx") = False Then
                    ' contact_assignto gets companyid with admin_id, and customeruuid with
                    ' companyid. These support listing a staff member's contacts within a company
                    ' and finding who is assigned to one customer.
                    cmd.CommandText = "CREATE INDEX contact_assignto_companyid_idx ON contact_assignto(companyid,admin_id);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("contact_assignto_customeruuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX contact_assignto_customeruuid_idx ON contact_assignto(customeruuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.contact_group_changelog
                If isIndexExists("contact_group_changelog_customeruuid_idx") = False Then
                    ' contact_group_changelog gets companyid with customeruuid for per-customer
                    ' history, and log_uuid alone for direct access to one entry.
                    cmd.CommandText = "CREATE INDEX contact_group_changelog_customeruuid_idx ON contact_group_changelog(companyid,customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("contact_group_changelog_log_uuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX contact_group_changelog_log_uuid_idx ON contact_group_changelog(log_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer_group
                If isIndexExists("customer_group_groupuuid_idx") = False Then
                    ' customer_group is indexed on groupuuid and on groupname separately.
                    cmd.CommandText = "CREATE INDEX customer_group_groupuuid_idx ON customer_group(groupuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("customer_group_groupname_idx") = False Then
                    cmd.CommandText = "CREATE INDEX customer_group_groupname_idx ON customer_group(groupname);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer_group_matrix
                If isIndexExists("customer_group_matrix_groupuuid_idx") = False Then
                    ' customer_group_matrix is indexed on each side of its link, groupuuid and
                    ' customeruuid, so membership can be read from either direction.
                    cmd.CommandText = "CREATE INDEX customer_group_matrix_groupuuid_idx ON customer_group_matrix(groupuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("customer_group_matrix_customeruuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX customer_group_matrix_customeruuid_idx ON customer_group_matrix(customeruuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.customer_group_matrix_payment
                If isIndexExists("cguuid_payment") = False Then
                    ' customer_group_matrix_payment gets cguuid alone, plus customeruuid followed
                    ' by groupuuid.
                    cmd.CommandText = "CREATE INDEX cguuid_payment ON customer_group_matrix_payment(cguuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("cust_grp_uuid_payment") = False Then
                    cmd.CommandText = "CREATE INDEX cust_grp_uuid_payment ON customer_group_matrix_payment(customeruuid, groupuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventoryitem_onhand
                If isIndexExists("inv_onhand_itemuuid_idx") = False Then
                    ' All three inventoryitem_onhand indexes lead with itemuuid. A filter on
                    ' companyid or locuuid without itemuuid cannot seek on any of them.
                    cmd.CommandText = "CREATE INDEX inv_onhand_itemuuid_idx ON inventoryitem_onhand(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("inv_onhand_company_idx") = False Then
                    cmd.CommandText = "CREATE INDEX inv_onhand_company_idx ON inventoryitem_onhand(itemuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("inv_onhand_locuuid_itemuuid_idx") = False Then
                    ' Although the name puts locuuid first, itemuuid is the leading column and
                    ' locuuid the second.
                    cmd.CommandText = "CREATE INDEX inv_onhand_locuuid_itemuuid_idx ON inventoryitem_onhand(itemuuid,locuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.item_cost
                If isIndexExists("item_cost_refuuid1_idx") = False Then
                    ' item_cost is indexed on refuuid1 and on refuuid2 separately, and then on
                    ' refuuid1, ref and itemuuid together.
                    cmd.CommandText = "CREATE INDEX item_cost_refuuid1_idx ON item_cost(refuuid1);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("item_cost_refuuid2_idx") = False Then
                    cmd.CommandText = "CREATE INDEX item_cost_refuuid2_idx ON item_cost(refuuid2);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("item_cost_refuuid1_ref_itemuuid_idx") = False Then
                    ' refuuid1, ref, itemuuid: with refuuid1 fixed, ref and itemuuid narrow the
                    ' search further within the same index.
                    cmd.CommandText = "CREATE INDEX item_cost_refuuid1_ref_itemuuid_idx ON item_cost(refuuid1, ref, itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.itemprice
                If isIndexExists("itemuuid_idx") = False Then
                    ' itemprice gets itemuuid alone, with locuuid, and with locuuid and companyid,
                    ' each extending the one before.
                    cmd.CommandText = "CREATE INDEX itemuuid_idx ON itemprice(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("itemuuid_locuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX itemuuid_locuuid_idx ON itemprice(itemuuid,locuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("itemuuid_locuuid_compid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX itemuuid_locuuid_compid_idx ON itemprice(itemuuid,locuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("itemprice_promotion_idx") = False Then
                    ' A five-column index ordered effective_fr, effective_to, time_from, time_to,
                    ' effective_weekdays. A range test on effective_fr can seek, and the later
                    ' columns are then read from the index entries instead of being sought.
                    cmd.CommandText = "CREATE INDEX itemprice_promotion_idx ON itemprice(effective_fr,effective_to,time_from,time_to,effective_weekdays);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventoryitem_adjust
                If isIndexExists("itemuuid_idx") = False Then
                    ' inventoryitem_adjust is indexed on itemuuid only.
                    cmd.CommandText = "CREATE INDEX itemuuid_idx ON inventoryitem_adjust(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventoryitem_transaction
                If isIndexExists("trans_itemuuid_idx") = False Then
                    ' inventoryitem_transaction gets itemuuid, transactionuuid, and itemuuid with
                    ' transactiondate and description.
                    cmd.CommandText = "CREATE INDEX trans_itemuuid_idx ON inventoryitem_transaction(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("trans_transactionuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX trans_transactionuuid_idx ON inventoryitem_transaction(transactionuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("trans_itemuuid_transactiondate_description_idx") = False Then
                    ' itemuuid leads and transactiondate follows, so one item's transactions over
                    ' a date range can be read in date order from the index.
                    cmd.CommandText = "CREATE INDEX trans_itemuuid_transactiondate_description_idx ON inventoryitem_transaction(itemuuid, transactiondate, description);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventoryitem_transaction_temp
                If isIndexExists("trans_temp_transactionuuid_idx") = False Then
                    ' inventoryitem_transaction_temp is indexed on transactionuuid only.
                    cmd.CommandText = "CREATE INDEX trans_temp_transactionuuid_idx ON inventoryitem_transaction_temp(transactionuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.invreceive
                If isIndexExists("itemuuid_companyid_idx") = False Then
                    ' invreceive is indexed on itemuuid with companyid, and on itemuuid with
                    ' locuuid.
                    cmd.CommandText = "CREATE INDEX itemuuid_companyid_idx ON invreceive(itemuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("itemuuid_locuuid_itemuuid_idx") = False Then
                    ' The name lists itemuuid twice, but the index covers just itemuuid and then
                    ' locuuid.
                    cmd.CommandText = "CREATE INDEX itemuuid_locuuid_itemuuid_idx ON invreceive(itemuuid,locuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.invreceive2
                If isIndexExists("invreceive2_itemuuid_companyid_idx") = False Then
                    ' invreceive2 gets six indexes: two itemuuid-led pairs, then receiveuuid,
                    ' pouuid, invpodetailuuid and itemuuid alone.
                    cmd.CommandText = "CREATE INDEX invreceive2_itemuuid_companyid_idx ON invreceive2(itemuuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("invreceive2_itemuuid_locuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX invreceive2_itemuuid_locuuid_idx ON invreceive2(itemuuid,locuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("invreceive2_receiveuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX invreceive2_receiveuuid_idx ON invreceive2(receiveuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("invreceive2_pouuid_idx") = False Then
                    ' pouuid and invpodetailuuid let received rows be traced back to a purchase
                    ' order or an order line with a seek.
                    cmd.CommandText = "CREATE INDEX invreceive2_pouuid_idx ON invreceive2(pouuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("invreceive2_invpodetailuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX invreceive2_invpodetailuuid_idx ON invreceive2(invpodetailuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("invreceive2_itemuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX invreceive2_itemuuid_idx ON invreceive2(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.lazada_product
                If isIndexExists("lazada_product_itemuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX lazada_product_itemuuid_idx ON lazada_product(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.doc_option
                If isIndexExists("doc_itemgrpuuid") = False Then
                    ' doc_option gets itemgroupuuid alone, companyid with docuuid, and docuuid
                    ' alone.
                    cmd.CommandText = "CREATE INDEX doc_itemgrpuuid ON doc_option(itemgroupuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("doc_company_uuid") = False Then
                    cmd.CommandText = "CREATE INDEX doc_company_uuid ON doc_option(companyid,docuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("docuuid") = False Then
                    ' The index is named docuuid, the same as the column. A docuuid-only lookup
                    ' seeks here, because the composite above leads with companyid.
                    cmd.CommandText = "CREATE INDEX docuuid ON doc_option(docuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.inventory_barcode
                If isIndexExists("inv_b_dtluuid") = False Then
                    ' inventory_barcode gets companyid with dtluuid, so barcodes for one detail
                    ' line are looked up within one company.
                    cmd.CommandText = "CREATE INDEX inv_b_dtluuid ON inventory_barcode(companyid,dtluuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.pos_detail_ext
                If isIndexExists("posdtlext_podtluuid") = False Then
                    ' pos_detail_ext is indexed on posdtluuid with companyid, on posdtluuid alone,
                    ' and on adminuuid.
                    cmd.CommandText = "CREATE INDEX posdtlext_podtluuid ON pos_detail_ext(posdtluuid,companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posdtluuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posdtluuid_idx ON pos_detail_ext(posdtluuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("posdtladminuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX posdtladminuuid_idx ON pos_detail_ext(adminuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.recurrence_item
                If isIndexExists("recurrence_refuuid_idx") = False Then
                    ' recurrence_item is indexed on refuuid, so the recurrence rows of one
                    ' referenced record can be found with a seek.
                    cmd.CommandText = " CREATE INDEX [recurrence_refuuid_idx] ON [recurrence_item] ([refuuid]);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.generalledger
                ' generalledger gets eight single-column indexes: three reference uuids, its own
                ' uuid, the account uuid, two dates and journaltype. Each column can be filtered
                ' on its own.
                If isIndexExists("gl_refuuid") = False Then
                    cmd.CommandText = "CREATE INDEX gl_refuuid ON generalledger(refuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gl_refuuid2") = False Then
                    cmd.CommandText = "CREATE INDEX gl_refuuid2 ON generalledger(refuuid2);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gl_refuuid3") = False Then
                    cmd.CommandText = "CREATE INDEX gl_refuuid3 ON generalledger(refuuid3);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gl_gluuid") = False Then
                    cmd.CommandText = "CREATE INDEX gl_gluuid ON generalledger(gluuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gl_glaccuuid") = False Then
                    cmd.CommandText = "CREATE INDEX gl_glaccuuid ON generalledger(glaccuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gl_refdate") = False Then
                    ' refdate and inserton are indexed separately, so range filters on either date
                    ' can seek.
                    cmd.CommandText = "CREATE INDEX gl_refdate ON generalledger(refdate);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gl_inserton") = False Then
                    cmd.CommandText = "CREATE INDEX gl_inserton ON generalledger(inserton);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("generalledger_journaltype_idx") = False Then
                    ' journaltype is indexed alone so entries of one journal type can be selected
                    ' without a scan.
                    cmd.CommandText = "CREATE INDEX generalledger_journaltype_idx ON generalledger(journaltype);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.generalledger_temp
                If isIndexExists("generalledger_temp_gluuid_idx") = False Then
                    ' generalledger_temp is indexed on gluuid only.
                    cmd.CommandText = "CREATE INDEX generalledger_temp_gluuid_idx ON generalledger_temp(gluuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.glacc
                If isIndexExists("glacc_glaccuuid_idx") = False Then
                    ' glacc is indexed on glaccuuid, the column generalledger rows reference
                    ' through gl_glaccuuid.
                    cmd.CommandText = "CREATE INDEX glacc_glaccuuid_idx ON glacc(glaccuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.grouppermission_function
                If isIndexExists("groupperm_funcid") = False Then
                    ' grouppermissionid leads and functionid follows, so checking one function
                    ' within one permission group is a single seek.
                    cmd.CommandText = "CREATE INDEX groupperm_funcid ON grouppermission_function(grouppermissionid,functionid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.item_group
                If isIndexExists("item_group_itemgroupuuid") = False Then
                    ' UNIQUE on itemgroupuuid. Repeated values already in item_group make the
                    ' CREATE fail.
                    cmd.CommandText = "CREATE UNIQUE INDEX item_group_itemgroupuuid ON item_group(itemgroupuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.item_group_item
                If isIndexExists("gi_companyid") = False Then
                    ' item_group_item gets companyid, igroupuuid, itemuuid, and companyid with
                    ' itemuuid.
                    cmd.CommandText = "CREATE INDEX gi_companyid ON item_group_item(companyid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gi_igroupuuid") = False Then
                    cmd.CommandText = "CREATE INDEX gi_igroupuuid ON item_group_item(igroupuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gi_itemuuid") = False Then
                    cmd.CommandText = "CREATE INDEX gi_itemuuid ON item_group_item(itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("gi_itemuuid_companyid") = False Then
                    cmd.CommandText = "CREATE INDEX gi_itemuuid_companyid ON item_group_item(companyid,itemuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.item_set
                If isIndexExists("set_parentuuid") = False Then
                    ' item_set is indexed on parentuuid, so the members of one parent set can be
                    ' found directly.
                    cmd.CommandText = "CREATE INDEX set_parentuuid ON item_set(parentuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.schedule_pay_date
                If isIndexExists("schedule_pay_date_priceuuid") = False Then
                    ' schedule_pay_date is indexed on priceuuid only.
                    cmd.CommandText = "CREATE INDEX schedule_pay_date_priceuuid ON schedule_pay_date(priceuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.temp_table
                If isIndexExists("temp_table_tempuuid_idx") = False Then
                    ' UNIQUE on tempuuid in temp_table.
                    cmd.CommandText = "CREATE UNIQUE INDEX temp_table_tempuuid_idx ON temp_table(tempuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.membership_category
                If isIndexExists("membership_category_membership_category_uuid_idx") = False Then
                    ' UNIQUE on membership_category_uuid, so each category uuid appears once.
                    cmd.CommandText = "CREATE UNIQUE INDEX membership_category_membership_category_uuid_idx ON membership_category(membership_category_uuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.ticket
                If isIndexExists("ticket_refuuid_idx") = False Then
                    ' ticket is indexed on companyid then refuuid, for finding one company's
                    ' tickets for a referenced record.
                    cmd.CommandText = "CREATE INDEX ticket_refuuid_idx ON ticket(companyid,refuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.unit
                If isIndexExists("unituuid_companyid") = False Then
                    ' UNIQUE across companyid and unituuid together. The same unituuid may appear
                    ' under two different companies, but not twice within one company.
                    cmd.CommandText = "CREATE UNIQUE INDEX unituuid_companyid ON unit(companyid,unituuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.vehicle
                If isIndexExists("vehicle_vhcuuid_idx") = False Then
                    ' vehicle is indexed on vhcuuid. vehicle_doc is indexed on vhcuuid and on
                    ' refuuid, so a vehicle's documents can be found from either key.
                    cmd.CommandText = "CREATE INDEX vehicle_vhcuuid_idx ON vehicle(vhcuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.vehicle_doc
                If isIndexExists("vehicle_doc_vhcuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX vehicle_doc_vhcuuid_idx ON vehicle_doc(vhcuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("vehicle_doc_refuuid_idx") = False Then
                    cmd.CommandText = "CREATE INDEX vehicle_doc_refuuid_idx ON vehicle_doc(refuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
            Case sqltable.vendorbillvoucher_detail
                ' This branch first checks for a primary key by the name PK__vendorbi using
                ' isPrimaryKeyExists. It changes the table only when that check returns False, and
                ' then goes on to the index check below either way.
                If isPrimaryKeyExists("PK__vendorbi") = False Then
                    'voucher detail primary key change
                    cmd.CommandText = "ALTER TABLE vendorbillvoucher_detail ALTER COLUMN voucherdtluuid nvarchar(40) not null;"
                    ' The column is made nvarchar(40) NOT NULL first, because a primary key cannot
                    ' be added over a nullable column. This ALTER fails if any existing row has a
                    ' null voucherdtluuid. This text and the next are executed as written, without
                    ' the t_my step applied to the CREATE INDEX texts.
                    cmd.ExecuteNonQuery()
                    ' A primary key also requires every voucherdtluuid to be distinct. If
                    ' duplicates exist, this statement fails after the column change above has
                    ' already been applied.
                    cmd.CommandText = "alter table vendorbillvoucher_detail add primary key(voucherdtluuid);"
                    cmd.ExecuteNonQuery()
                End If
                If isIndexExists("vendorbillvoucher_detail_billuuid_idx") = False Then
                    ' billuuid is indexed so the detail rows of one bill can be found with a seek.
                    cmd.CommandText = "CREATE INDEX vendorbillvoucher_detail_billuuid_idx ON vendorbillvoucher_detail(billuuid);"
                    cmd.CommandText = tsql_mysql.t_my(cmd.CommandText)
                    cmd.ExecuteNonQuery()
                End If
        End Select
        ' Reached only when every check and statement in the branch succeeded. It closes the
        ' connection opened at the start, whichever command source was used, including a command
        ' the caller supplied.
        cmd.Connection.Close()
    End Sub
End Class
