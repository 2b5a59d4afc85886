' Builds HTML alert emails from sales and inventory data in SQL Server and sends them through the
' form's shared email object. Each non-forced alert first checks ac_notice for a notice from the
' last 60 days whose text equals the email subject, and returns or moves on if one is found. A
' successful send then records the subject through alert_dll.insertAlert. itemUnderSalesEmailAlert
' lists the last 24 hours of POS lines sold below cost or minimum price. vendorReorderEmailAlert
' sends each vendor contact the vendor's items that are at or below reorder level at the current
' location. getSelecteditemuuid refills the pos_uuid table with active item ids and also returns
' them as a quoted list.
Imports ixlavel
Imports System.Threading
Imports System.Data.SqlClient
Imports ixlavel.Email

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

#Region "Email"

    ''' <summary>
    ''' Sends one summary email of under-priced sales. cmd runs the duplicate check and the main
    ''' sales query, and cmd2 runs the per-row price lookup while the sales reader on cmd is still
    ''' open. With forcesend True, the duplicate check is skipped and the email is sent on a
    ''' background thread.
    ''' </summary>
    Public Sub itemUnderSalesEmailAlert(Optional ByVal forcesend As Boolean = False)
        Dim alertType As clsAlert3x.alertType = ixlavel.clsAlert3x.alertType.Stock_Item_Under_Sales
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd2.Connection.Open()
        Dim sql As String = ""

        Dim email_content As New Email.email_content
        email_content.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
        email_content.cc = WELSALIXAdmin3x.varEmailCc
        email_content.bcc = WELSALIXAdmin3x.varEmailBcc
        ' The subject holds the location name and today's date. So a matching notice means this
        ' alert already went out today for this location.
        email_content.subject = "Item Under Sales Alert from " & WELSALIX3x.getLocName(WELSALIX3x.locuuid) & " (" & Date.Now.ToString("yyyy-MM-dd") & ")"

        If forcesend = False Then
            ' A TimeSpan of 60 days. prev_dt is midnight 60 days before today, so only recent
            ' notices are scanned for a duplicate subject.
            Dim k As New TimeSpan(60, 0, 0, 0)
            Dim prev_dt As Date = Today.Subtract(k)
            cmd.CommandText = "Select notice_text from ac_notice where notice_type=@notice_type and created_on >= @created_on order by created_on desc;"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@notice_type", alertType.ToString)
            cmd.Parameters.AddWithValue("@created_on", prev_dt.ToString("yyyy-MM-dd HH:mm:ss"))
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read = True
                ' Any notice whose text equals the subject counts as already sent. The reader is
                ' closed before the early return.
                If dr.Item("notice_text") = email_content.subject Then
                    dr.Close()
                    Return
                End If
            End While
            dr.Close()
        End If

        Dim prepaid_item As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        Dim redem_item As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")

        Dim today_dt As Date = Date.Now
        ' The sales window is a rolling 24 hours ending now, not the calendar day.
        Dim k2 As New TimeSpan(1, 0, 0, 0)
        Dim prev_dt2 As Date = today_dt.Subtract(k2)
        ' A line qualifies if its selling price is below its recorded cost or below the item's
        ' min_price. The items configured as PREPAID_ITEM and REDEMPTION_ITEM are excluded.
        sql = "SELECT a.username,pdtl.itemcode,pdtl.price,pdtl.itemcost,pdtl.datecreation,i.min_price,p.transno,c.membership_category_uuid,i.itemuuid FROM pos p LEFT JOIN posdetail pdtl ON pdtl.posuuid = p.posuuid LEFT JOIN ( SELECT DISTINCT i.itemuuid ,min_price FROM inventoryitem i ,itemprice ip WHERE i.itemuuid = ip.itemuuid ) i ON i.itemuuid = pdtl.itemuuid LEFT JOIN admin a ON a.admin_id = p.personid LEFT JOIN customer c ON c.customeruuid = p.customeruuid WHERE pdtl.companyid = @companyid AND ( pdtl.price < pdtl.itemcost OR pdtl.price < min_price ) AND p.datecreation >= @date_from AND p.datecreation <= @date_to AND i.itemuuid != @prepaid_item AND i.itemuuid != @redem_item"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@date_from", prev_dt2.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@date_to", today_dt.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@prepaid_item", prepaid_item)
        cmd.Parameters.AddWithValue("@redem_item", redem_item)
        Dim dr2 As SqlDataReader = cmd.ExecuteReader()
        Dim data_html As String = ""
        Dim no_row_html As String = ""
        Dim remark_html As String = ""
        Dim style_html As String = "<style>table, th, td {border: 1px solid black;border-collapse: collapse;}</style>"
        Dim title_html As String = "Company Code: " & WELSALIXAdmin3x.getCompanyCode & "<br>Item Under Sales Alert<br><table style='width:100%'><tr><th>No</th><th>Date</th><th>Sales Person</th><th>Transaction No.</th><th>Item</th><th>Original Price</th><th>Selling Price</th><th>Cost</th><th>Minimum Price</th></tr>"
        Dim row_num As Integer = 0

        'Write data row
        While dr2.Read = True
            Dim item_uuid As String = ""
            Dim category_uuid As String = ""
            Dim transno As String = ""
            Dim currentdate As Date = Date.Now
            Dim min_price As Double = 0
            Dim item_cost As Double = 0
            Dim price As Double = 0
            Dim item_code As String = ""
            Dim staff_login As String = ""
            item_uuid = dr2.Item("itemuuid").ToString

            ' username and membership_category_uuid come from LEFT JOINs, so they are read through
            ' ToString rather than assigned directly.
            category_uuid = dr2.Item("membership_category_uuid").ToString
            transno = dr2.Item("transno").ToString
            min_price = dr2.Item("min_price")
            currentdate = dr2.Item("datecreation")
            item_cost = dr2.Item("itemcost")
            price = dr2.Item("price")
            item_code = dr2.Item("itemcode")
            staff_login = dr2.Item("username").ToString

            'get actual selling price
            Dim sql3 As String = "Select min(price) as price, qty from itemprice where itemuuid =@item_uuid and membership_category_uuid = '' group by qty order by qty "
            cmd2.CommandText = sql3
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@item_uuid", item_uuid)
            ' Reads only the base price tiers, those with an empty membership category, ordered by
            ' qty. The first row is the lowest quantity tier.
            Dim dr3 As SqlDataReader = cmd2.ExecuteReader()
            Dim max_price As Double = 0
            Dim max_qty As Double = 0
            While dr3.Read
                max_qty = dr3.Item("qty")
                ' Unit price is the tier price divided by its qty. For example, price 10 for qty 2
                ' gives 5. If the item has no base price rows, max_price stays 0 and the Original
                ' Price column shows 0.
                max_price = dr3.Item("price") / max_qty
                Exit While
            End While
            dr3.Close()

            row_num += 1
            data_html &= "<tr><td>" & row_num.ToString & "</td><td>" & currentdate.ToString("yyyy-MM-dd HH:mm:ss") & "</td><td>" & staff_login & "</td><td>" & transno & "</td><td>" & item_code & "</td><td>" & max_price.ToString & "</td><td>" & price.ToString & "</td><td>" & item_cost.ToString & "</td><td>" & min_price.ToString & "</td></tr>"
        End While
        dr2.Close()

        If row_num = 0 Then
            ' With no qualifying lines, the body gets one cell spanning all nine columns in place
            ' of data rows.
            data_html = "<td colspan='9'>No rows found</td>"
        End If
        email_content.innerHTML = "</table>" & style_html & title_html & data_html & remark_html & "</table>"

        Dim smtp_port As String = WELSALIXAdmin3x.varSMTPPort
        ' An empty SMTP port setting falls back to 587.
        If WELSALIXAdmin3x.varSMTPPort = "" Then smtp_port = "587"
        Dim smtp_SSL As Boolean = False
        ' SSL is only enabled when the admin setting is True. Otherwise it stays False.
        If WELSALIXAdmin3x.varSMTPSSL = True Then smtp_SSL = WELSALIXAdmin3x.varSMTPSSL
        Dim smtp_host As String = WELSALIXAdmin3x.varSMTPHost
        Dim smtp_username As String = WELSALIXAdmin3x.varSMTPUsername
        Dim smtp_password As String = WELSALIXAdmin3x.varSMTPPassword
        ' The forced path creates a new Email object and stores it in the shared email_cls field.
        ' It sends on a new thread and ignores the result, so no alert is recorded and a later
        ' non-forced run is not blocked.
        If forcesend = True Then
            email_cls = New ixlavel.Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)
            Dim thread_emailAlert As Thread = New Thread(Sub() email_cls.sendEmail(smtp_host, smtp_username, smtp_password, smtp_port, smtp_SSL, email_content))
            thread_emailAlert.Start()
        Else
            ' The non-forced path sends synchronously on the existing email_cls. Only a result of
            ' 1 records the alert, with the subject as its text.
            Dim send_res As Integer = email_cls.sendEmail(smtp_host, smtp_username, smtp_password, smtp_port, smtp_SSL, email_content)
            If send_res = 1 Then
                alert_dll.insertAlert("", "", "", email_content.subject, alertType, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        End If

        cmd2.Connection.Close()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Sends a separate reorder email to every vendor contact that has a non-empty email, skipping
    ''' vendors whose offline value is 3. cmd holds the open contact reader, and cmd2 runs the
    ''' per-contact duplicate check and item query. Every contact that is not skipped gets an email,
    ''' even when none of its items need reordering.
    ''' </summary>
    Public Sub vendorReorderEmailAlert()
        Dim alertType As clsAlert3x.alertType = ixlavel.clsAlert3x.alertType.Vendor_Item_Reorder
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd2.Connection.Open()

        Dim sql As String = ""
        sql = "select vc.*, vendorcode, paycomname from vendor v left join vendor_contacts vc on vc.vendor_uuid = v.vendor_uuid where (v.offline != 3 or v.offline = null) and vc.email != '' "
        cmd.CommandText = sql

        Dim email_content As Email.email_content
        Dim sql2 As String = ""
        Dim dr As SqlDataReader = cmd.ExecuteReader()

        While dr.Read = True
            Dim receiver_email As String = ""
            Dim vendor_code As String = ""
            Dim company_name As String = ""
            Dim vendor_uuid As String = dr.Item("vendor_uuid").ToString
            If dr.Item("email").ToString <> "" Then
                receiver_email = dr.Item("email").ToString
            End If
            If dr.Item("vendorcode").ToString <> "" Then
                vendor_code = dr.Item("vendorcode").ToString
            End If
            If dr.Item("paycomname").ToString <> "" Then
                company_name = dr.Item("paycomname").ToString
            Else
                ' Without a pay company name, the contact's email stands in. This keeps the
                ' subject identifying the recipient.
                company_name = receiver_email
            End If

            email_content = New ixlavel.Email.email_content
            email_content.receiver_semicolon = receiver_email
            ' The subject combines vendor code, name and today's date. The 60-day notice check
            ' therefore only blocks a repeat for the same vendor on the same day.
            email_content.subject = "Vendor Reorder Alert (" & vendor_code & "-" & company_name & ")  (" & Date.Now.ToString("yyyy-MM-dd") & ")"

            Dim k As New TimeSpan(60, 0, 0, 0)
            Dim prev_dt As Date = Today.Subtract(k)

            cmd2.CommandText = "Select notice_text from ac_notice where notice_type=@notice_type and created_on >= @created_on order by created_on desc;"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@notice_type", alertType.ToString)
            cmd2.Parameters.AddWithValue("@created_on", prev_dt.ToString("yyyy-MM-dd HH:mm:ss"))
            Dim prev_text_msg As String = ""
            Dim is_sent As Boolean = False
            Dim dr2 As SqlDataReader = cmd2.ExecuteReader
            While dr2.Read = True
                prev_text_msg = dr2.Item("notice_text")
                If prev_text_msg = email_content.subject Then
                    is_sent = True
                    Exit While
                End If
            End While
            dr2.Close()
            ' A contact already alerted is skipped before the item query and send, and the loop
            ' moves to the next contact row.
            If is_sent = True Then Continue While

            ' Items are tied to the vendor through vendor_item and to the current location through
            ' itemprice. COALESCE turns missing max or reorder levels into 0.
            sql2 = "SELECT distinct i.itemuuid,i.itemcode,COALESCE(ip.max_level, 0) AS max_level,COALESCE(ip.reorder_level, 0) AS reorder_level,il.locname " &
                "FROM vendor_item vi,inventoryitem i,itemprice ip,inventorylocation il " &
                "WHERE(i.itemuuid = ip.itemuuid) AND il.locuuid = ip.locuuid and vi.itemuuid = i.itemuuid AND il.locuuid = @locuuid and vi.vendoruuid=@vendor_uuid " &
                "order by i.itemcode;"
            cmd2.CommandText = sql2
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@locuuid", WELSALIX3x.locuuid)
            cmd2.Parameters.AddWithValue("@vendor_uuid", vendor_uuid)
            Dim dr3 As SqlDataReader = cmd2.ExecuteReader()
            Dim remark_text As String = ""
            Dim style_html As String = "<style>table, th, td {border: 1px solid black;border-collapse: collapse;}</style>"
            Dim title_html As String = "Company Code: " & WELSALIXAdmin3x.getCompanyCode & "<br>Stock Reorder Level Alert<br><table style='width:100%'><tr><th>No</th><th>Location</th><th>Item</th><th>Reorder Level</th><th>On Hand</th></tr>"
            Dim data_html As String = ""
            Dim total_html As String = ""
            Dim uuid_var3 As String = ""
            Dim itemcode_var3 As String = ""
            Dim locname_var3 As String = ""
            Dim on_hand3 As Double = 0
            Dim max_level3 As String = ""
            Dim reorder_level3 As String = ""
            Dim row_int As Integer = 0
            Dim no_row_html As String = "<td colspan='5'>No rows found</td>"
            While dr3.Read
                uuid_var3 = dr3.Item("itemuuid")
                itemcode_var3 = dr3.Item("itemcode")
                locname_var3 = dr3.Item("locname")
                ' On-hand quantity comes from inventory3x_cls.getOnHand for each item, not from
                ' this query.
                on_hand3 = inventory3x_cls.getOnHand(uuid_var3)
                max_level3 = dr3.Item("max_level")
                reorder_level3 = dr3.Item("reorder_level")
                ' reorder_level3 is a String, and VB converts it to a number for the comparison.
                ' An item is listed when on hand is at or below the level: level 5 with 5 on hand
                ' is listed, but with 6 on hand it is not. A level of 0 lists only items with zero
                ' or negative stock.
                If reorder_level3 >= on_hand3 Then
                    row_int += 1
                    data_html &= "<tr><td>" & row_int.ToString & "</td><td>" & locname_var3 & "</td><td>" & itemcode_var3 & "</td><td>" & reorder_level3.ToString & "</td><td>" & on_hand3.ToString & "</td></tr>"
                End If
            End While
            dr3.Close()

            If row_int = 0 Then
                ' Like the sales alert, an empty result becomes a single five-column "No rows
                ' found" cell.
                data_html = "<td colspan='5'>No rows found</td>"
            End If

            ' The footer row reports how many items were listed, which is the count of rows that
            ' passed the reorder test.
            total_html = "<tr><th colspan='4'> Total item need to re-order</th><th>" & row_int.ToString & "</th></tr>"
            email_content.innerHTML = style_html & title_html & data_html & total_html & "</table>"

            Dim smtp_port_real As String = WELSALIXAdmin3x.varSMTPPort
            If WELSALIXAdmin3x.varSMTPPort = "" Then smtp_port_real = "587"
            Dim smtp_ssl_real As Boolean = False
            If WELSALIXAdmin3x.varSMTPSSL = True Then smtp_ssl_real = WELSALIXAdmin3x.varSMTPSSL
            Dim smtp_host_real As String = WELSALIXAdmin3x.varSMTPHost
            Dim smtp_username_real As String = WELSALIXAdmin3x.varSMTPUsername
            Dim smtp_password_real As String = WELSALIXAdmin3x.varSMTPPassword
            ' Uses the shared email_cls synchronously. A result of 1 records the alert so the same
            ' subject is skipped on later runs that day.
            Dim send_res As Integer = email_cls.sendEmail(smtp_host_real, smtp_username_real, smtp_password_real, smtp_port_real, smtp_ssl_real, email_content)
            If send_res = 1 Then
                alert_dll.insertAlert("", "", "", email_content.subject, alertType, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If
        End While
        dr.Close()

        cmd2.Connection.Close()
        cmd.Connection.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Empties pos_uuid, then inserts the uuid of every item whose offline value is null or not
    ''' '3', one insert per item. The same ids are returned as a comma-separated list of quoted
    ''' values. With no active items, the table is left empty and an empty string is returned.
    ''' </summary>
    Public Function getSelecteditemuuid() As String
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        Dim sql As String = ""

        sql = "delete from pos_uuid;"
        cmd2.CommandText = sql
        cmd2.ExecuteNonQuery()

        Dim ds10 As DataTable

        Dim uuid As String = ""
        sql = "select itemuuid from inventoryitem where (offline is null or offline != '3');"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        ds10 = New DataTable
        adp.Fill(ds10)
        If ds10.Rows.Count > 0 Then
            For i As Integer = 0 To ds10.Rows.Count - 1
                If uuid = "" Then
                    ' The first id starts the list without a comma, and later ids append a comma
                    ' first. Items A and B give 'A','B'.
                    uuid = "'" & ds10(i).Item("itemuuid") & "'"
                Else
                    uuid &= ",'" & ds10(i).Item("itemuuid") & "'"
                End If

                sql = "insert into pos_uuid(pos_uuid) values(@pos_uuid);"
                cmd2.CommandText = sql
                cmd2.Parameters.Clear()
                ' The raw itemuuid value is passed as a parameter, so the table gets the id
                ' without the quotes used in the returned list.
                cmd2.Parameters.AddWithValue("@pos_uuid", ds10(i).Item("itemuuid"))
                cmd2.ExecuteNonQuery()
            Next
        End If
        cmd2.Connection.Close()

        Return uuid
    End Function


End Class
