' Point-of-sale helpers on the partial clsPOS class that read and write the SQL database through
' commands from getCmd and adapters from getAdp, and fill WinForms controls passed in by
' reference. Attachments follow a cycle: layoutAttach builds the grid columns, loadAttach fills
' the rows, and saveAttach inserts new rows or marks removed ones with offline '3' before
' resetting the grid. Other methods check whether the items of a sale are redeemable, load the
' linked event and vehicle, post negative expiry entries into the commission history, and build
' discount descriptions as delimited strings. Each database method opens its own connection and
' closes it at the end, and several wrap their reads in empty Catch blocks, so a failure leaves
' controls and results at their previous values.
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsPOS

    ''' <summary>
    ''' Turns Nothing into an empty string so AddWithValue always gets a String value; DBNull read
    ''' from a DataRow is not Nothing and goes through ToString, which gives an empty string.
    ''' </summary>
    Private Shared Function toSqlParamText(value As Object) As String
        If value Is Nothing Then Return ""
        Return value.ToString()
    End Function

    ''' <summary>
    ''' Returns the Boolean flag converted to text, "True" or "False": "True" only when every row's
    ''' item has a redeemable value that Val reads as nonzero. The first zero or blank value stops
    ''' the loop with "False", and an empty table also gives "False" because the flag starts False.
    ''' </summary>
    Function checkItemRedeemable(ByRef postbl As DataTable) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim redeemable As Boolean = False

        Try
            For u = 0 To postbl.Rows.Count - 1
                Dim row As DataRow = postbl.Rows(u)

                ' COALESCE turns a NULL flag into '', which Val reads as 0, so an item with no
                ' flag counts as not redeemable.
                cmd.CommandText = "Select COALESCE(redeemable,'') from inventoryitem Where itemuuid = @itemuuid;"
                ' One command is reused for every row, so the old @itemuuid parameter has to be
                ' removed before the new one is added.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@itemuuid", toSqlParamText(row("itemuuid")))
                Dim result As String = cmd.ExecuteScalar
                If Val(result) = 0 Then
                    redeemable = False
                    Exit For
                Else
                    redeemable = True
                End If
            Next
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return redeemable
    End Function

    ''' <summary>
    ''' Puts the event body into the text box and the event uuid into its Tag. If several events
    ''' link to the posuuid, the last row read wins; with no rows the box keeps its old content.
    ''' </summary>
    Sub loadEvents(posuuid As String, ByRef txtAppt As TextBox)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Try
            cmd.CommandText = "Select e.events_uuid, e.events_body from doc_event de left join events e on e.events_uuid = de.event_uuid Where refuuid = @posuuid;"
            cmd.Parameters.AddWithValue("@posuuid", toSqlParamText(posuuid))
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            While reader.Read
                txtAppt.Text = reader("events_body").ToString()
                txtAppt.Tag = reader("events_uuid").ToString()
            End While
            reader.Close()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Clears the tag box and rebuilds the grid with four columns in a fixed order: hidden
    ''' attachuuid, Details, Type, hidden offline. loadAttach adds rows as four-element arrays by
    ''' position, so this order has to match that array.
    ''' </summary>
    Sub layoutAttach(ByRef txtTag As TextBox, ByRef dgwAttach As DataGridView)
        txtTag.Text = ""
        dgwAttach.Rows.Clear()
        dgwAttach.Columns.Clear()

        dgwAttach.Columns.Add("attachuuid", "attachuuid")
        dgwAttach.Columns("attachuuid").Width = 40
        dgwAttach.Columns("attachuuid").ReadOnly = True
        dgwAttach.Columns("attachuuid").Visible = False

        dgwAttach.Columns.Add("attachdtl", "Details")
        dgwAttach.Columns("attachdtl").Width = 150
        dgwAttach.Columns("attachdtl").ReadOnly = True

        dgwAttach.Columns.Add("attach_type", "Type")
        dgwAttach.Columns("attach_type").Width = 80
        dgwAttach.Columns("attach_type").ReadOnly = True

        dgwAttach.Columns.Add("offline", "offline")
        dgwAttach.Columns("offline").Width = 40
        dgwAttach.Columns("offline").ReadOnly = True
        dgwAttach.Columns("offline").Visible = False

        dgwAttach.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Only acts when the grid has rows, and then resets the grid through layoutAttach, so the
    ''' caller has to run loadAttach again to show the saved rows.
    ''' </summary>
    Sub saveAttach(posuuid As String, ByRef txtTag As TextBox, ByRef dgwAttach As DataGridView)
        If dgwAttach.RowCount > 0 Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""
            For u = 0 To dgwAttach.RowCount - 1
                ' A row with no attachuuid that is not flagged "3" is new and gets inserted with a
                ' fresh GUID and offline '1'. A stored row flagged "3" gets its record marked '3'.
                ' Stored rows loaded with an empty offline cell, and new rows flagged "3" before
                ' any save, fall through and are left alone.
                If dgwAttach("attachuuid", u).Value.ToString() = "" And dgwAttach("offline", u).Value.ToString() <> "3" Then
                    Dim uuid As String = System.Guid.NewGuid().ToString()

                    sql = "insert into pos_attach(attachuuid, companyid, posuuid, attach_dtl, attach_type, offline) "  '3.2.6.25'
                    sql &= "values(@attachuuid, @companyid, @posuuid, "
                    sql &= "@attach_dtl, "
                    sql &= "@attach_type, '1');"

                    cmd.CommandText = sql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@attachuuid", uuid)
                    cmd.Parameters.AddWithValue("@companyid", toSqlParamText(WELSALIX3x.companyid))
                    cmd.Parameters.AddWithValue("@posuuid", toSqlParamText(posuuid))
                    cmd.Parameters.AddWithValue("@attach_dtl", dgwAttach("attachdtl", u).Value.ToString())
                    cmd.Parameters.AddWithValue("@attach_type", dgwAttach("attach_type", u).Value.ToString())
                    cmd.ExecuteNonQuery()
                ElseIf dgwAttach("attachuuid", u).Value.ToString() <> "" And dgwAttach("offline", u).Value.ToString() = "3" Then
                    'Update
                    sql = "update pos_attach set offline = '3' where attachuuid = @attachuuid;"
                    cmd.CommandText = sql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@attachuuid", dgwAttach("attachuuid", u).Value.ToString())
                    cmd.ExecuteNonQuery()
                Else
                    'Do nothing
                End If

            Next

            cmd.Connection.Close()

            layoutAttach(txtTag, dgwAttach)


        End If


    End Sub

    ''' <summary>
    ''' Copies the vehicle record linked to posuuid into the controls, with the vehicle uuid kept in
    ''' the Tag of the number box. The query's COALESCE defaults give a zero mileage, an empty
    ''' remark and a fixed early date, so CDate gets parsable text even when no next service is
    ''' recorded. If several rows match, the last one read wins.
    ''' </summary>
    Sub loadVehicle(posuuid As String, ByRef txtVehicleNo As TextBox, ByRef txtVehicleMileage As TextBox, _
                    ByRef cboMaker As ComboBox, ByRef cboModel As ComboBox, ByRef cboColor As ComboBox, ByRef txtRemark As TextBox, _
                    ByRef txtNextServiceMileage As TextBox, ByRef dtpNextServiceDate As DateTimePicker)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Try
            cmd.CommandText = "select v.vhcuuid, v.regno, vd.mileage, v.maker, v.model, v.color, coalesce(next_serv_mileage, 0) as next_serv_mileage, coalesce(next_serv_remark, '') as next_serv_remark, coalesce(next_serv_date, '1900-01-01 00:00:00') as next_serv_date " & _
                              "from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where refuuid = @posuuid;"
            cmd.Parameters.AddWithValue("@posuuid", toSqlParamText(posuuid))
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            While reader.Read
                txtVehicleNo.Text = reader("regno").ToString()
                txtVehicleNo.Tag = reader("vhcuuid").ToString()
                txtVehicleMileage.Text = reader("mileage").ToString()
                cboMaker.Text = reader("maker").ToString()
                cboModel.Text = reader("model").ToString()
                cboColor.Text = reader("color").ToString()
                txtRemark.Text = reader("next_serv_remark").ToString()
                txtNextServiceMileage.Text = reader("next_serv_mileage").ToString()
                dtpNextServiceDate.Value = CDate(reader("next_serv_date").ToString())
            End While
            reader.Close()
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Appends the active attachments for this posuuid and company: those whose offline is null or
    ''' not '3'. It does not clear the grid first, so layoutAttach should run before it to avoid
    ''' duplicate rows.
    ''' </summary>
    Sub loadAttach(posuuid As String, ByRef dgwAttach As DataGridView)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "select attachuuid, attach_dtl, attach_type from pos_attach where posuuid = @posuuid and companyid= @companyid and (offline is null or offline <> '3');"
        cmd.Parameters.AddWithValue("@posuuid", toSqlParamText(posuuid))
        cmd.Parameters.AddWithValue("@companyid", toSqlParamText(WELSALIX3x.companyid))
        Dim reader As SqlDataReader = cmd.ExecuteReader()
        While reader.Read
            ' The fourth cell is the offline column. It is left empty so saveAttach treats loaded
            ' rows as already saved unless the user flags them "3".
            Dim row() As String = {reader("attachuuid").ToString(), reader("attach_dtl").ToString(), reader("attach_type").ToString(), ""}
            dgwAttach.Rows.Add(row)
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub
    ''Version 3.2.6.7'
    'Version 3.7.4.5 start
    ''Version 3.2.6.7'
    Sub expireRedeemPoint(ByVal beforeDate As String)
        ' Sums each receiver's amount_given up to beforeDate, then adds that receiver's later
        ' entries for the configured redemption item. Any positive remainder is written off with a
        ' negative history row. Example: 100 points earned before the date and -30 for the
        ' redemption item after it give a remainder of 70 and a row of -70; earned 100 against
        ' -120 gives -20, and nothing is written.
        Dim rowReceiver As DataRow
        Dim dtReceiverTotal As New DataTable
        Dim dtMinusRedemption As New DataTable
        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = ""
        sql = "Select ach.receiver_uuid, sum(amount_given) as total_points, max(commission_type) as commission_type, CONVERT(NVARCHAR(50), max(date_obtain), 20) as date_obtain, max(c.comname) as comname " & _
              "From affiliate_commission_history ach " & _
              "left join customer c on c.customeruuid = ach.receiver_uuid " & _
              "where date_obtain <= @beforeDate " & _
              "group by ach.receiver_uuid;"
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@beforeDate", toSqlParamText(beforeDate))
        ' One row per receiver. date_obtain is the latest matching date as text in CONVERT style
        ' 20, so it is still on or before beforeDate.
        adp.Fill(dtReceiverTotal)

        For Each rowReceiver In dtReceiverTotal.Rows
            Dim total_points As Decimal = rowReceiver("total_points")
            ' Receivers with an empty uuid, and totals of zero or less, are skipped, so no expiry
            ' row or alert is made for them.
            If rowReceiver("receiver_uuid") <> "" And total_points > 0 Then
                Dim itemRedeem As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
                sql = "Select ach.receiver_uuid, sum(amount_given) as total_points, max(commission_type) as commission_type, CONVERT(NVARCHAR(50), max(date_obtain), 20) as date_obtain, max(c.comname) as comname " & _
                      "From affiliate_commission_history ach " & _
                      "left join customer c on c.customeruuid = ach.receiver_uuid " & _
                      "where date_obtain > @beforeDate and receiver_uuid = @receiver_uuid and itemuuid = @itemuuid " & _
                      "group by ach.receiver_uuid;" '' Version 4.1.0.3 c.comname added'
                ' Same grouping as the first query, but only for dates after beforeDate, for this
                ' receiver and for the REDEMPTION_ITEM item.
                Dim adp2 As SqlDataAdapter = getAdp(sql)
                adp2.SelectCommand.Parameters.AddWithValue("@beforeDate", toSqlParamText(beforeDate))
                adp2.SelectCommand.Parameters.AddWithValue("@receiver_uuid", toSqlParamText(rowReceiver("receiver_uuid")))
                adp2.SelectCommand.Parameters.AddWithValue("@itemuuid", toSqlParamText(itemRedeem))
                ' The table is reused for every receiver and is cleared so the previous receiver's
                ' sum cannot be read as this one's.
                dtMinusRedemption.Clear()
                adp2.Fill(dtMinusRedemption)

                Dim minus As Decimal = 0
                ' When there are no later entries, row 0 does not exist and the access throws. The
                ' empty Catch then leaves minus at 0.
                Try
                    minus = dtMinusRedemption(0)("total_points")
                Catch ex As Exception

                End Try

                If total_points + minus > 0 Then
                    Dim amount_given As Decimal = total_points + minus
                    Dim affcommuuid As String = Guid.NewGuid().ToString
                    sql = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, remark, offline) " & _
                    "values('" & affcommuuid & "', @companyid, @receiver_uuid, '', "
                    sql &= "'0', @commission_type, 'buyer', '1', "
                    ' amount_given is positive at this point, so the prefixed '-' makes price,
                    ' amount_given, amt and paidamount negative by the same amount. The row is
                    ' dated with the receiver's latest earlier date, so a rerun with the same
                    ' beforeDate counts it: 100 - 70 = 30, plus -30 = 0, and nothing more is
                    ' written.
                    sql &= "'-" & amount_given.ToString() & "', '-" & amount_given.ToString() & "', @date_obtain, '1', "
                    sql &= "'0', '-" & amount_given.ToString() & "', '', 'Paid', "
                    sql &= "'-" & amount_given.ToString() & "', 'Commission Expired', '1');"
                    Debug.Print(sql)
                    cmd.CommandText = sql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@companyid", toSqlParamText(WELSALIX3x.companyid))
                    cmd.Parameters.AddWithValue("@receiver_uuid", toSqlParamText(rowReceiver("receiver_uuid")))
                    cmd.Parameters.AddWithValue("@commission_type", toSqlParamText(rowReceiver("commission_type")))
                    cmd.Parameters.AddWithValue("@date_obtain", toSqlParamText(rowReceiver("date_obtain")))
                    cmd.ExecuteNonQuery()
                    ' One general alert per write-off, naming the customer and the amount. The POS
                    ' alert display is then refreshed.
                    alert_dll.insertAlert(rowReceiver("receiver_uuid"), "", "", "Customer " & rowReceiver("comname") & " redeem points(" & amount_given.ToString() & ") expired", clsAlert3x.alertType.GeneralAlert, WELSALIX3x.currentAdminUUID, "", 1, False)

                    ''Version 3.3.0.4'
                    refreshPOSAlert()
                End If
            End If
        Next

        cmd.Connection.Close()
    End Sub
    'Version 3.7.4.5 end

    Function getMembershipCategoryDiscount(customeruuid As String) As String()
        ' Returns six strings: enable flag, discount amount, discount type, minimum purchase,
        ' today sales sum and sales sum range. The category values are used only when exactly one
        ' customer row matches and its flag is "1". Otherwise the result is {"0","","","","0",""},
        ' which includes a customer whose category is missing, because COALESCE then gives a flag
        ' of 0.
        Dim sql As String = ""
        sql = "select COALESCE(enable_member_discount, 0) as enable_member_discount, member_discount_amount, member_discount_type, member_minimun_purchase, member_today_sales_sum, member_sales_sum_range " & _
                "from customer c left join membership_category mc on mc.membership_category_uuid = c.membership_category_uuid " & _
                "where c.customeruuid = @customeruuid and c.companyid = @companyid;"
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@customeruuid", toSqlParamText(customeruuid))
        adp.SelectCommand.Parameters.AddWithValue("@companyid", toSqlParamText(WELSALIX3x.companyid))
        Dim dt As New DataTable
        adp.Fill(dt)
        Dim data As String() = {}
        If dt.Rows.Count = 1 Then
            Dim row As DataRow
            For Each row In dt.Rows
                If row("enable_member_discount") = "1" Then
                    Dim redData As String() = {row("enable_member_discount"), row("member_discount_amount"), row("member_discount_type"), row("member_minimun_purchase"), row("member_today_sales_sum"), row("member_sales_sum_range")}
                    data = redData
                Else
                    Dim redData As String() = {"0", "", "", "", "0", ""}
                    data = redData
                End If
            Next
        Else
            Dim redData As String() = {"0", "", "", "", "0", ""}
            data = redData
        End If
        Return data
    End Function

    Function returnEnumeratedWeek(week As String) As Integer
        Dim enumeratedDay As Integer = 0
        If week = "Monday" Then
            ' Monday to Saturday keep the DayOfWeek values 1 to 6.
            enumeratedDay = DayOfWeek.Monday ''4.0.0.4 start'
        ElseIf week = "Tuesday" Then
            enumeratedDay = DayOfWeek.Tuesday
        ElseIf week = "Wednesday" Then
            enumeratedDay = DayOfWeek.Wednesday
        ElseIf week = "Thursday" Then
            enumeratedDay = DayOfWeek.Thursday
        ElseIf week = "Friday" Then
            enumeratedDay = DayOfWeek.Friday
        ElseIf week = "Saturday" Then
            enumeratedDay = DayOfWeek.Saturday
        ElseIf week = "Sunday" Then
            ' Sunday is 7 here instead of DayOfWeek.Sunday's 0, which numbers the week from Monday
            ' as 1 to 7. Any other text returns 0.
            enumeratedDay = 7 ''4.0.0.4 end'
        End If
        Return enumeratedDay
    End Function

    ''Version 3.8.0.2'
    Function returnEnumeratedMonth(month As String) As Integer
        ' Maps full English month names to 1 to 12; any other text returns 0.
        Dim enumeratedMonth As Integer = 0
        If month = "January" Then
            enumeratedMonth = 1
        ElseIf month = "February" Then
            enumeratedMonth = 2
        ElseIf month = "March" Then
            enumeratedMonth = 3
        ElseIf month = "April" Then
            enumeratedMonth = 4
        ElseIf month = "May" Then
            enumeratedMonth = 5
        ElseIf month = "June" Then
            enumeratedMonth = 6
        ElseIf month = "July" Then
            enumeratedMonth = 7
        ElseIf month = "August" Then
            enumeratedMonth = 8
        ElseIf month = "September" Then
            enumeratedMonth = 9
        ElseIf month = "October" Then
            enumeratedMonth = 10
        ElseIf month = "November" Then
            enumeratedMonth = 11
        ElseIf month = "December" Then
            enumeratedMonth = 12
        End If
        Return enumeratedMonth
    End Function

    ' ''Version 3.8.3.0'
    'Version 3.9.2.7 start 
    Function getAutoDiscountData(memberuuidDiscount As String, categoryuuid As String, categoryuuidInvolved As String) As String
        ' ''Version 4.0.5.1'
        If dic_pos_discount_count = 0 Then
            ' With no discounts counted in dic_pos_discount_count, the query is skipped and the
            ' empty result means no discount.
            Return ""
        End If

        ' Builds one filtered query over the enabled, non-removed pos_discount rows, then encodes
        ' each row as ten "~"-separated fields and joins the rows with "|". The tenth field is
        ' replaced at the end by the "^"-joined categories of all rows.
        Dim sql As String = ""
        Dim categoryUUIDSearchList As String = ""
        If categoryuuid <> "" And dic_cateuuid_uuid_all.ContainsKey(categoryuuid) Then
            ' ''Version 4.3.0.2'
            Dim uplineCategoryList As String = dic_cateuuid_uuid_all(categoryuuid)
            ' The dictionary value is "|"-separated; only its first part is used, a comma list of
            ' category uuids.
            Dim uplineCategorySplit As String() = uplineCategoryList.Split("|")
            categoryUUIDSearchList = uplineCategorySplit(0)
        End If
        Dim categoryuuidSearch As String = ""
        Dim categoryParams As New List(Of String)
        ' Count on a String counts characters, so any list longer than one character takes this
        ' branch when varDiscCategoryItem is empty. It produces @cat0, @cat1, ... in the same
        ' order the values are added to categoryParams.
        If categoryUUIDSearchList.Count > 1 And WELSALIXAdmin3x.varDiscCategoryItem = "" Then
            Dim inNames As New List(Of String)
            For Each searchCategory As String In categoryUUIDSearchList.Split(",")
                inNames.Add("@cat" & categoryParams.Count)
                categoryParams.Add(searchCategory)
            Next
            categoryuuidSearch = " AND pd.categoryuuid IN (" & String.Join(",", inNames) & ")"
        ElseIf categoryUUIDSearchList.Count > 0 Then
            Dim arrCategory As String() = categoryUUIDSearchList.Split(",")
            categoryuuidSearch = " AND pd.categoryuuid = @cat0 "
            categoryParams.Add(arrCategory(arrCategory.Length - 1))
        Else
            ' When no category is given, only discounts with no category and a positive minimum
            ' purchase qualify.
            categoryuuidSearch = " AND (minimum_purchase > '0' and pd.categoryuuid = '') " '4.0.0.0'
        End If
        If categoryuuidInvolved <> "" Then
            ' This condition is ANDed onto the category filter above, not used in its place.
            categoryuuidSearch &= " and (pd.categoryuuid is null or pd.categoryuuid = '') "
        End If

        If memberuuidDiscount <> "" Then
            ' For a member, discounts are reached through the customer's membership category, and
            ' the customer's status must be 'Active'. varDiscCategoryItem is appended to the ORDER
            ' BY after ic.level.
            sql = "select coalesce(discount_title,'') as discount_title, discount_amount, pd.discount_type, minimum_purchase, include_current_receipt, sales_sum_range, pd.membership_category_uuid, mc.enable_member_discount, pd.min_qty, coalesce(pd.discount_priority, 0) as discount_priority, coalesce(pd.categoryuuid, '') as categoryuuid from pos_discount pd " & _
                     "left join itemcategory ic on ic.categoryuuid = pd.categoryuuid " & _
                     "left join customer c on pd.membership_category_uuid " & db_collate & " = c.membership_category_uuid " & _
                     "left join membership_category mc on mc.membership_category_uuid = c.membership_category_uuid " & _
                     "left join member_status ms on ms.status_id = c.member_status " & _
                     "where pd.companyid = @companyid and c.customeruuid = @customeruuid " & _
                     categoryuuidSearch & _
                     " and pd.discount_enabled = '1' and ms.status_name = 'Active' and (pd.offline <> '3' or pd.offline is null) order by discount_priority asc, minimum_purchase desc, min_qty desc, ic.level " & WELSALIXAdmin3x.varDiscCategoryItem & ";"
        Else
            ' Without a member, only discounts with an empty membership_category_uuid qualify, and
            ' enable_member_discount is fixed at '0'.
            sql = "select coalesce(discount_title,'') as discount_title, discount_amount, pd.discount_type, minimum_purchase, include_current_receipt, sales_sum_range, pd.membership_category_uuid, pd.min_qty, coalesce(pd.discount_priority, 0) as discount_priority, coalesce(pd.categoryuuid, '') as categoryuuid, '0' as enable_member_discount from pos_discount pd " & _
                    "left join itemcategory ic on ic.categoryuuid = pd.categoryuuid " & _
                    "where pd.companyid = @companyid and membership_category_uuid = '' " & _
                        categoryuuidSearch & _
                    " and pd.discount_enabled = '1' and (pd.offline <> '3' or pd.offline is null) order by discount_priority asc, minimum_purchase desc, min_qty desc, ic.level " & WELSALIXAdmin3x.varDiscCategoryItem & ";"
        End If

        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@companyid", toSqlParamText(WELSALIX3x.companyid))
        If memberuuidDiscount <> "" Then
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", toSqlParamText(memberuuidDiscount))
        End If
        ' Binds the @catN values by index so they line up with the names built above.
        For p = 0 To categoryParams.Count - 1
            adp.SelectCommand.Parameters.AddWithValue("@cat" & p, categoryParams(p))
        Next
        Dim dt As New DataTable
        adp.Fill(dt)

        Dim discountData As String = "" '4.0.3.2'
        Dim selectedCategoryUUID As String = ""
        If dt.Rows.Count > 0 Then
            Dim row As DataRow
            For Each row In dt.Rows
                Dim membershipDis As Integer = 0 '4.1.0.9'
                ' The first field is 1 only when the row is tied to a membership category, or has
                ' a positive minimum purchase with no category given, and the row's member flag is
                ' "1". Rows from the non-member query always give 0.
                If row("membership_category_uuid") <> "" Or (categoryuuid = "" And Val(row("minimum_purchase")) > 0) Then
                    If row("enable_member_discount") = "1" Then
                        membershipDis = 1
                    End If

                End If

                Dim minqty As Double = 0
                ' Example: a row with minimum purchase 50 and min_qty 2 gives fields 4 and 7 as 50
                ' and 50 when no category is given, and as 2 and 50 when one is given.
                Dim saleminvalue As Double = row("minimum_purchase")
                If categoryuuid = "" Then
                    minqty = row("minimum_purchase")
                Else
                    minqty = row("min_qty")
                End If

                ' Contains is a substring test. Rows A, "", B, A give "A^B": the blank is skipped
                ' because every string contains "", and the repeated A is skipped as well.
                If selectedCategoryUUID = "" Then
                    selectedCategoryUUID = row("categoryuuid")
                ElseIf Not selectedCategoryUUID.Contains(row("categoryuuid")) Then
                    selectedCategoryUUID = selectedCategoryUUID & "^" & row("categoryuuid")
                End If

                If discountData = "" Then
                    ' The literal "selectedCategory" holds the place of the tenth field until
                    ' every row has been seen.
                    discountData = membershipDis & "~" & row("discount_amount") & "~" & row("discount_type") & "~" & minqty & "~" & row("include_current_receipt") & "~" & row("sales_sum_range") & "~" & saleminvalue & "~" & row("discount_title") & "~" & row("discount_priority") & "~" & "selectedCategory"
                Else
                    discountData &= "|" & membershipDis & "~" & row("discount_amount") & "~" & row("discount_type") & "~" & minqty & "~" & row("include_current_receipt") & "~" & row("sales_sum_range") & "~" & saleminvalue & "~" & row("discount_title") & "~" & row("discount_priority") & "~" & "selectedCategory"
                End If
            Next
        End If

        adp.Dispose()

        ' Every record gets the same combined category list, including records added before later
        ' categories were found.
        discountData = discountData.Replace("selectedCategory", selectedCategoryUUID)

        Return discountData
    End Function
    ''Version 4.0.3.2 end'
    ' ''Version 3.8.3.0'

End Class
