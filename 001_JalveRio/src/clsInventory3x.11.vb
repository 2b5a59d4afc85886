' Reads and writes inventory data in a SQL Server database for the current company: book
' properties, item cost and minimum price, recurring item subscriptions and their dates, low-stock
' alerts, and lookups that turn names into uuids. Each method gets its own command from getCmd,
' opens its connection, runs one or more statements and closes it before returning. setRecurrItem
' drives the recurrence path: it reads the price's payment schedule, may call activateMembership,
' then uses getCurrentRecurrenceDate and getNextRecurrenceDate to settle the start and end dates
' before inserting a recurrence_item row. Several methods reuse one command for successive
' statements, so parameters added for an earlier statement stay attached to later ones. The name
' lookups swallow errors and return an empty string when nothing matches.
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql

Partial Public Class clsInventory3x

    ''' <summary>
    ''' Inserts or updates the book properties for one item. Nothing is written when itemuuid is
    ''' empty. Otherwise the method checks for an existing row for this company and item, then
    ''' updates it with offline set to 2 or inserts a new row with offline set to 1. Null property
    ''' strings are stored as empty strings.
    ''' </summary>
    Public Sub setPropBook(propBook As prop_book)
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        If Not propBook.itemuuid = "" Then
            Dim countitem As String
            cmd.CommandText = "Select COALESCE(itemuuid,'') From inventoryproperties_book where companyid=" & WELSALIX3x.companyid & " and itemuuid=@itemuuid"
            cmd.Parameters.AddWithValue("@itemuuid", propBook.itemuuid)
            ' When no row matches, ExecuteScalar returns Nothing. VB treats Nothing as equal to
            ' "", so a missing row leads to the insert branch below.
            countitem = cmd.ExecuteScalar()
            ' These parameters are added once and serve whichever statement runs next. @itemuuid
            ' from the existence check is also reused by both the update and the insert.
            cmd.Parameters.AddWithValue("@author", If(propBook.author, ""))
            cmd.Parameters.AddWithValue("@co_author", If(propBook.co_author, ""))
            cmd.Parameters.AddWithValue("@publisher", If(propBook.publisher, ""))
            cmd.Parameters.AddWithValue("@year", If(propBook.year, ""))
            cmd.Parameters.AddWithValue("@language", If(propBook.language, ""))
            cmd.Parameters.AddWithValue("@desc", If(propBook.desc, ""))
            cmd.Parameters.AddWithValue("@excerpt", If(propBook.excerpt, ""))
            If Not countitem = "" Then
                cmd.CommandText = "Update inventoryproperties_book set " & _
                                    "companyid=" & WELSALIX3x.companyid & ", " & _
                                    "[(NOR)Author]=@author, " & _
                                    "[(NOR)Co_Author]=@co_author, " & _
                                    "[(UID)Publisher]=@publisher, " & _
                                    "[(NUM)Year]=@year," & _
                                    "[(ENM)Language]=@language, " & _
                                    "[(NOR)Desc]=@desc, " & _
                                    "[(NOR)Excerpt]=@excerpt, " & _
                                    "offline=2 where itemuuid=@itemuuid"
            Else
                cmd.CommandText = "INSERT INTO inventoryproperties_book " & _
                                    "(companyid,itemuuid," & _
                                        "[(NOR)Author],[(NOR)Co_Author]," & _
                                        "[(UID)Publisher]," & _
                                        "[(NUM)Year],[(ENM)Language]," & _
                                        "[(NOR)Desc],[(NOR)Excerpt]," & _
                                        "offline) " & _
                                        "values ( " & _
                                        WELSALIX3x.companyid & ",@itemuuid, " & _
                                        "@author, @co_author, " & _
                                        "@publisher, " & _
                                        "@year,@language, " & _
                                        "@desc, @excerpt, 1)"
            End If
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Picks the cost source from getItemCostType. "Average Cost" delegates to getAverageCost for
    ''' this item and the class's locuuid. "Percent Cost" treats the stored cost as a percentage of
    ''' price. Any other type reads the stored cost directly. The result stays 0 when no price row
    ''' is found.
    ''' </summary>
    Public Function getItemCost(itemuuid As String) As Double
        Dim costType As String = getItemCostType(itemuuid)
        Dim cost As Double = 0

        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        If costType = "Average Cost" Then
            cost = getAverageCost(itemuuid, locuuid)
        ElseIf costType = "Percent Cost" Then
            Dim sel As String
            Dim dt As New DataTable
            Dim adp As SqlDataAdapter
            ' Matches price rows for the item at the current location or marked for all branches.
            ' Only the first returned row is used if several match.
            sel = "Select COALESCE(p.cost,0) as cost, p.price from itemprice p where p.itemuuid = @itemuuid" & _
                  " and (p.locuuid=@locuuid or p.allbranch=1) and p.companyid=" & companyid & ";"
            adp = getAdp(sel)
            adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            adp.SelectCommand.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
            adp.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' Worked example: price 200 and cost 15 give 200 * 15 / 100 = 30.
                cost = dt(0)("price") * dt(0)("cost") / 100
            End If
        Else
            Dim sel As String
            Dim dt As New DataTable
            Dim adp As SqlDataAdapter
            sel = "Select COALESCE(p.cost,0) from itemprice p where p.itemuuid = @itemuuid" & _
                  " and (p.locuuid=@locuuid or p.allbranch=1) and p.companyid=" & companyid & ";"
            cmd.CommandText = sel
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
            Try
                ' With no matching row, ExecuteScalar returns Nothing and ToString throws. The
                ' empty Catch then leaves cost at 0. Val reads the leading numeric text and gives
                ' 0 for non-numeric text.
                cost = Val(cmd.ExecuteScalar().ToString)
            Catch ex As Exception

            End Try
        End If
        cmd.Connection.Close()
        Return cost
    End Function

    ''' <summary>
    ''' Returns the highest min_price among price rows for the item at the current location or for
    ''' all branches. For example, rows of 5 and 8 give 8. MAX over no rows is NULL, which COALESCE
    ''' turns into 0, and any error also leaves 0.
    ''' </summary>
    Function getItemMinPrice(itemuuid As String) As Double
        Dim min_price As Double = 0
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        Dim sel As String = "Select COALESCE(max(p.min_price),0) as mini_price from itemprice p where p.itemuuid = @itemuuid" & _
                " and (p.locuuid=@locuuid or p.allbranch=1) and p.companyid=" & companyid & ";"
        cmd.CommandText = sel
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        Try
            min_price = Val(cmd.ExecuteScalar().ToString)
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return min_price
    End Function

    ''' <summary>
    ''' Removes one recurrence_item row by its uuid. A null uuid is sent as an empty string.
    ''' </summary>
    Public Sub deleteRecurrItem(recurrence_item_uuid As String)
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Delete from recurrence_item where recurrence_item_uuid=@recurrence_item_uuid"
        cmd.Parameters.AddWithValue("@recurrence_item_uuid", If(recurrence_item_uuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Records one recurring purchase for a customer, but only when the item's price has a usable
    ''' payment type: not null, not '11' and not '0'. Otherwise nothing is written. An offline value
    ''' of 0 is replaced by 1 before the insert.
    ''' </summary>
    Public Sub setRecurrItem(recurrence_item_uuid As String, itemuuid As String, customeruuid As String, priceuuid As String, posuuid As String, posdtluuid As String, datestart As Date, dateend As Date, calcDate As Boolean, qty As Integer, offline As Integer)
        If offline = 0 Then offline = 1
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        Dim dt As DataTable
        Dim adp As SqlDataAdapter
        ' Joins the price row to its payment type and payment schedule. Only the first row read
        ' below is used.
        cmd.CommandText = "Select P.payment_type_id, P.itemuuid, P.priceuuid, T.*, s.initiate_actuuid, s.expired_actuuid,s.membercat_uuid,s.pay_alert_type_id From itemprice P" & _
                    " Left Join payment_type T On P.payment_type_id = T.payment_type_id Left Join schedule_pay_date s On P.priceuuid = s.priceuuid And P.payment_type_id = s.payment_type_id" & _
                    " WHERE P.companyid = '" & WELSALIX3x.companyid & "' AND P.itemuuid  = @itemuuid AND P.priceuuid = @priceuuid" & _
                    " AND P.payment_type_id IS NOT NULL  AND (P.payment_type_id != '' or NOT P.payment_type_id is null ) AND P.payment_type_id != '11' AND P.payment_type_id != '0'"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
        Dim da As SqlDataReader = cmd.ExecuteReader
        Dim initiateUUID, expiredUUID As String
        Dim membercat_uuid As String
        Dim dtdate As Date
        Dim payment_type_id As String
        Dim pay_alert_type_id As String
        If da.Read() Then
            payment_type_id = da.Item("payment_type_id").ToString
            pay_alert_type_id = da.Item("pay_alert_type_id").ToString
            initiateUUID = da.Item("initiate_actuuid").ToString
            expiredUUID = da.Item("expired_actuuid").ToString
            membercat_uuid = da.Item("membercat_uuid").ToString
            ' The reader must be closed before this command runs another statement on the same
            ' connection. By default SqlClient allows only one open reader per connection.
            da.Close()

            ' When the schedule's initiate action matches this fixed uuid, the customer's
            ' membership is activated before any dates are computed.
            If initiateUUID = "0d01e0e2-7385-11e3-92b3-8c0fa50e578b" Then
                Me.activateMembership(membercat_uuid, customeruuid)
            End If
            dtdate = datestart
            ' A start year before 2000 is treated as unset, so it becomes today. For example, the
            ' default 0001-01-01 turns into Date.Now.
            If dtdate.Year < 2000 Then
                datestart = Date.Now
                dtdate = dtdate
            End If
            ' Dates are recomputed when calcDate is set or the end date is unset. The start moves
            ' forward to the customer's latest existing end date when that is later; for example,
            ' a start of Jan 10 and an existing end of Mar 1 give Mar 1. The end date is then
            ' derived from the start date and qty.
            If calcDate Or dateend.Year < 2000 Then
                dtdate = getCurrentRecurrenceDate(itemuuid, customeruuid, payment_type_id, pay_alert_type_id)
                If dtdate > datestart Then datestart = dtdate
                dateend = getNextRecurrenceDate(payment_type_id, pay_alert_type_id, customeruuid, itemuuid, datestart, qty, priceuuid)
            End If
            ' A new uuid is generated when none is supplied, so the inserted row always has a key.
            If recurrence_item_uuid = "" Then recurrence_item_uuid = Guid.NewGuid.ToString
            ' Start and end are written as yyyy-MM-dd text, so the time of day is dropped. refuuid
            ' receives posdtluuid and invoiceuuid receives posuuid.
            cmd.CommandText = "Insert into recurrence_item (companyid, customeruuid, itemuuid, startdate, enddate, refuuid,create_date, invoiceuuid, priceuuid, offline, recurrence_item_uuid) " & _
                              "values (" & companyid & ",@customeruuid,@itemuuid,'" & _
                              datestart.ToString("yyyy-MM-dd") & "', '" & _
                              dateend.ToString("yyyy-MM-dd") & "',@posdtluuid,GETDATE()," & _
                              "@posuuid,@priceuuid," & offline.ToString & "," & _
                              "@recurrence_item_uuid)"
            cmd.CommandText = t_my_select(cmd.CommandText)
            ' @itemuuid and @priceuuid are still on the command from the first query, and the
            ' insert reuses them.
            cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
            cmd.Parameters.AddWithValue("@posdtluuid", If(posdtluuid, ""))
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd.Parameters.AddWithValue("@recurrence_item_uuid", recurrence_item_uuid)
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Does nothing for an empty or null customer uuid. It looks up the company's 'Active' status
    ''' id and sets the customer's membership category and status with offline set to 1. It then
    ''' reads the customer's name and records an activation alert. An update failure is shown in a
    ''' message box and the method carries on.
    ''' </summary>
    Sub activateMembership(membercat_uuid As String, customeruuid As String)
        If customeruuid = "" Then Exit Sub
        Dim cmd As SqlCommand = getCmd
        Dim customer_name As String
        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(status_id,'') from member_status where status_name = 'Active' and companyid=" & WELSALIX3x.companyid
        ' If the company has no 'Active' status row, ExecuteScalar returns Nothing and ToString
        ' throws here.
        Dim statusid As String = cmd.ExecuteScalar.ToString
        cmd.CommandText = "Update customer set membership_category_uuid = @membercat_uuid, member_status=" & statusid & ", offline=1 where customeruuid=@customeruuid"
        cmd.Parameters.AddWithValue("@membercat_uuid", If(membercat_uuid, ""))
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' @customeruuid is reused from the update statement.
        cmd.CommandText = "select COALESCE(comname,'') from customer where customeruuid = @customeruuid and companyid=" & WELSALIX3x.companyid
        customer_name = cmd.ExecuteScalar.ToString
        cmd.Connection.Close()
        ' The alert is raised after the connection is closed and is attributed to the current
        ' admin.
        alert_dll.insertAlert(customeruuid, "", "", "Activates " & customer_name & " membership", ixlavel.clsAlert3x.alertType.activate_membership_item_from_purchase, WELSALIX3x.currentAdminUUID, "", 1, False)
    End Sub

    ''' <summary>
    ''' Returns the latest recorded end date for this customer and item. It returns Now instead when
    ''' the alert type is "3". It returns 2001-01-01 when no recurrence row exists.
    ''' </summary>
    Public Function getCurrentRecurrenceDate(itemuuid As String, customeruuid As String, paymenttypeid As String, paymentAlertType As String) As Date
        Dim recurrenceUUID As String
        Dim recurrencedate As String

        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()

        ' Ordering by enddate descending makes the scalar result the most recent end date.
        cmd.CommandText = "Select COALESCE(enddate,''), itemuuid, customeruuid, startdate, refuuid, status, invoiceuuid, rootinvdtluuid From recurrence_item where customeruuid=@customeruuid and itemuuid=@itemuuid and companyid=" & companyid & " order by enddate desc"
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        ' No row yields Nothing, which compares equal to "" below, so the 2001-01-01 default is
        ' kept.
        recurrencedate = cmd.ExecuteScalar

        Dim returnval = New Date(2001, 1, 1, 0, 0, 0)
        If paymentAlertType = "3" Then
            returnval = Now
        ElseIf Not recurrencedate = "" Then
            Try
                ' When parsing fails, TryParse sets returnval to Date.MinValue rather than keeping
                ' the 2001-01-01 default.
                Date.TryParse(recurrencedate, returnval)
                recurrenceUUID = returnval.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                recurrenceUUID = ""
            End Try
        End If
        cmd.Connection.Close()
        Return returnval
    End Function

    ''' <summary>
    ''' Computes an end date from datestart. It first optionally moves forward to the next scheduled
    ''' cut-off date, then adds months_to_add * qty months, or failing that days_to_payment * qty
    ''' days. daysAdded reports how many days the cut-off step moved the date.
    ''' </summary>
    Public Function getNextRecurrenceDate(
                                         ByVal paymenttypeid As String,
                                         ByVal paymentAlertType As String,
                                         ByVal customeruuid As String,
                                         ByVal itemuuid As String,
                                         ByVal datestart As Date,
                                         ByVal qty As Integer,
                                         ByVal priceuuid As String,
                                         Optional ByRef daysAdded As Integer = 0) As Date

        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()

        Dim month_recurrence, paytime As Integer
        cmd.CommandText = "Select payment_type_id, name, days_to_payment, payment_times, months_to_add From payment_type where payment_type_id=@paymenttypeid"
        cmd.Parameters.AddWithValue("@paymenttypeid", If(paymenttypeid, ""))
        Dim da As SqlDataReader = cmd.ExecuteReader
        ' Assumes a payment_type row exists. With no row, the Item reads below throw
        ' InvalidOperationException.
        da.Read()
        ' Val turns empty or null text into 0, so missing values disable the month or day step
        ' further down.
        paytime = Val(da.Item("days_to_payment").ToString)
        month_recurrence = Val(da.Item("months_to_add").ToString)
        da.Close()

        cmd.CommandText = "Select payment_type_id, itemuuid, companyid, coalesce(day, 0) as day, coalesce(month, 0) as month, alert_date, payment_time, " &
                          " pay_alert_type_id, initiate_actuuid, expired_actuuid, priceuuid From schedule_pay_date WHERE payment_type_id=@paymenttypeid" &
                          " and pay_alert_type_id=@paymentAlertType and itemuuid=@itemuuid and priceuuid = @priceuuid;"
        ' @paymenttypeid is still attached from the previous query and is reused here.
        cmd.Parameters.AddWithValue("@paymentAlertType", If(paymentAlertType, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))

        da = cmd.ExecuteReader
        Dim nextRecurr As Date
        Dim month, day As Integer
        Dim paymentAlertTime As Integer = 0

        ' Maps the payment type to a number of cut-off dates per year: 3 gives 2, 5 gives 4, 1
        ' gives 1 and 7 gives 12. The spacing between cut-off dates is then 12 divided by that
        ' count, in months. Other types keep 0.
        If da.Read() Then
            ' A missing schedule row or null fields leave day and month at 0, which skips the
            ' cut-off step.
            day = da.Item("day").ToString
            month = da.Item("month").ToString
            If da.Item("payment_type_id").ToString = "3" Then
                paymentAlertTime = 2
            ElseIf da.Item("payment_type_id").ToString = "5" Then
                paymentAlertTime = 4
            ElseIf da.Item("payment_type_id").ToString = "1" Then
                paymentAlertTime = 1
            ElseIf da.Item("payment_type_id").ToString = "7" Then
                paymentAlertTime = 12
            End If
        End If
        da.Close()
        cmd.Connection.Close()

        Dim returnval As Date = datestart
        Dim intervalDay As Integer = 0
        ' Builds this year's cut-off date and steps forward by the spacing until it reaches the
        ' start date or later. Example: start May 10, cut-off Jan 15, type 5 (3-month spacing).
        ' Jan 15 gives -116 and Apr 15 gives -25, then Jul 15 gives 66, so 66 days are added.
        If month > 0 And day > 0 Then
            Dim sCutOffDate As String = Date.Now.Year.ToString & "-" & month & "-" & day
            Dim dCutOffDate As Date = Nothing
            Dim occurence As Integer = 0
            ' If the text is not a valid date, dCutOffDate stays at Date.MinValue.
            Date.TryParse(sCutOffDate, dCutOffDate)
            While True
                Try
                    ' The time of day is stripped so the difference counts whole calendar days.
                    Dim firstDate As Date = CDate(datestart.ToString("yyyy-MM-dd"))
                    Dim nextMonth As Date = dCutOffDate.AddMonths((12 / paymentAlertTime) * occurence)
                    Dim interval2 As Integer = DateDiff(DateInterval.Day, firstDate, nextMonth)
                    occurence += 1
                    ' A start date exactly on a cut-off gives 0, which ends the loop but adds no
                    ' days.
                    If interval2 >= 0 Then
                        intervalDay = interval2
                        Exit While
                    End If
                Catch ex As Exception
                    ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Invalid cut off date detected for selected recurrence schedule.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit While
                End Try
            End While
        End If

        If intervalDay > 0 Then
            returnval = returnval.AddDays(intervalDay)
            ' daysAdded is set only when days were actually added. Otherwise the caller's value, 0
            ' by default, is left unchanged.
            daysAdded = intervalDay
        End If
        ' Months take priority over days. For example, months_to_add 1 with qty 3 adds 3 months;
        ' without months, days_to_payment 30 with qty 2 adds 60 days.
        If month_recurrence > 0 Then
            returnval = returnval.AddMonths(month_recurrence * qty)
        ElseIf paytime > 0 Then
            returnval = returnval.AddDays(paytime * qty)
        End If

        Return returnval
    End Function

    ''' <summary>
    ''' Raises a low-stock alert when on-hand minus qty falls to or below the reorder level.
    ''' Example: on-hand 12, qty 5 and level 10 give 7, which raises an alert. A reorder level of 0
    ''' turns the check off. Any exception is silently ignored.
    ''' </summary>
    Public Sub alertCheck_onhand(itemuuid As String, reorderlevel As Integer, useReorderLevel As Boolean, Optional qty As Double = 0)
        Try
            Dim onhand As Double
            Dim reorder_level As Integer = 0
            If useReorderLevel = True Then
                reorder_level = reorderlevel
            Else
                reorder_level = invItem_dll.getReorderLevel(itemuuid)
            End If
            onhand = inventory3x_cls.getOnHand(itemuuid) - qty
            If onhand <= reorder_level And reorder_level <> 0 Then
                ' The alert message shows the item code from getItemCode, not the uuid.
                Dim syncId As String = inventory3x_cls.getItemCode(itemuuid)
                Dim message As String = "Item " & syncId & ", onhand = " & onhand & ", reorder level = " & reorder_level.ToString
                alert_dll.insertAlert("", "", "", message, ixlavel.clsAlert3x.alertType.item_low_In_stock, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the uuid of this company's category with exactly this name, from any parent,
    ''' ignoring rows whose offline is 3. It returns an empty string when nothing matches or the
    ''' query fails.
    ''' </summary>
    Public Function getCategoryUUID(categoryname As String) As String
        Dim returnval As String = ""
        Dim catNameUUID = ""
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select categoryuuid From itemcategory where category=@categoryname and companyid='" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null);"
        cmd.Parameters.AddWithValue("@categoryname", If(categoryname, ""))
        catNameUUID = ""
        Try
            ' ExecuteScalar gives Nothing when no row exists, which is handled below. A null
            ' column fails the String assignment and is caught, so the result stays empty.
            catNameUUID = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        If catNameUUID Is Nothing Then catNameUUID = ""
        Return catNameUUID
    End Function

    ''' <summary>
    ''' Like the one-argument overload, but also matches the parent category. An empty parent uuid
    ''' matches top-level categories whose parent is empty or null.
    ''' </summary>
    Public Function getCategoryUUID(categoryname As String, ByVal parent_catuuid As String) As String
        Dim returnval As String = ""
        Dim catNameUUID = ""
        Dim sParentSql As String = ""
        If parent_catuuid = "" Then
            sParentSql = " and (parent_catuuid = '' or parent_catuuid is null) "
        Else
            sParentSql = " and (parent_catuuid = @parent_catuuid) "
        End If
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select categoryuuid From itemcategory where category=@categoryname and companyid='" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null) " & sParentSql & ";"
        cmd.Parameters.AddWithValue("@categoryname", If(categoryname, ""))
        ' The parent parameter is added only when the SQL text refers to it.
        If Not parent_catuuid = "" Then cmd.Parameters.AddWithValue("@parent_catuuid", parent_catuuid)
        catNameUUID = ""
        Try
            catNameUUID = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        If catNameUUID Is Nothing Then catNameUUID = ""
        Return catNameUUID
    End Function

    ''' <summary>
    ''' Returns the uuid of a display category whose description equals the breadcrumb text. It
    ''' returns an empty string when nothing matches or on error.
    ''' </summary>
    Public Function getCategoryUUIDDisplay(categorynameBreadCrumb As String) As String
        Dim returnval As String = ""
        Dim catNameUUID = ""
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        ' category_desc is converted to nvarchar(4000) so it can be compared with =. Only its
        ' first 4000 characters take part in the match.
        cmd.CommandText = "Select category_uuid From category_display where convert(nvarchar(4000), category_desc) = @category_desc and companyid = '" & WELSALIX3x.companyid & "' and (offline <> '3' or offline is null);"
        cmd.CommandText = t_my_select(cmd.CommandText)
        cmd.Parameters.AddWithValue("@category_desc", If(categorynameBreadCrumb, ""))
        catNameUUID = ""
        Try
            catNameUUID = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        If catNameUUID Is Nothing Then catNameUUID = ""
        Return catNameUUID
    End Function

    ''' <summary>
    ''' Maps an item type name to its uuid for this company. It returns an empty string when nothing
    ''' matches or on error.
    ''' </summary>
    Public Function getTypeOfItem(ByVal typename As String) As String
        Dim returnval As String = ""

        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select typeuuid From itemtype where typename=@typename and companyid=" & WELSALIX3x.companyid
        cmd.Parameters.AddWithValue("@typename", If(typename, ""))
        Dim nameUUID = ""
        Try
            nameUUID = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        If nameUUID Is Nothing Then nameUUID = ""
        Return nameUUID
    End Function

    ''' <summary>
    ''' Maps a unit name to its uuid for this company. It returns an empty string when nothing
    ''' matches or on error.
    ''' </summary>
    Public Function getUnitUUID(ByVal unitname As String) As String
        Dim returnval As String = ""

        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select unit.unituuid From unit where unitname=@unitname and companyid=" & WELSALIX3x.companyid
        cmd.Parameters.AddWithValue("@unitname", If(unitname, ""))
        Dim nameUUID = ""
        Try
            nameUUID = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        If nameUUID Is Nothing Then nameUUID = ""
        Return nameUUID
    End Function

    ''' <summary>
    ''' Maps an inventory location name to its uuid for this company. It returns an empty string
    ''' when nothing matches or on error.
    ''' </summary>
    Public Function getLocUUID(ByVal locname As String) As String
        Dim returnval As String = ""

        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select locuuid From inventorylocation where locname=@locname and companyid=" & WELSALIX3x.companyid
        cmd.Parameters.AddWithValue("@locname", If(locname, ""))
        Dim nameUUID = ""
        Try
            nameUUID = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        If nameUUID Is Nothing Then nameUUID = ""
        Return nameUUID
    End Function

    ''' <summary>
    ''' Returns the location uuid stored on one price row. A missing row, a null location or a
    ''' failed query all give an empty string.
    ''' </summary>
    Public Function getItemLocUUID(ByVal priceuuid As String) As String
        Dim itemlocUUID = ""

        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        cmd.CommandText = "Select locuuid From itemprice where priceuuid=@priceuuid and companyid=" & WELSALIX3x.companyid
        cmd.Parameters.AddWithValue("@priceuuid", If(priceuuid, ""))
        itemlocUUID = ""
        Try
            itemlocUUID = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()

        If itemlocUUID Is Nothing Then itemlocUUID = ""
        Return itemlocUUID
    End Function

End Class
