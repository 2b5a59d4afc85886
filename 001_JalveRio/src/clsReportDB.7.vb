' Builds receipt data for a point-of-sale document identified by posuuid. One routine reads
' payments and returns a one-row footer table, and the others only compose SQL text for job
' sheets, appointments, vehicles, attachments and customer lockers. Every builder embeds its key
' in a quoted literal after doubling single quotes, and each except the locker query skips rows
' whose offline flag is '3'. The SQL builders open no connection, so their callers must run the
' text they return.
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql

Partial Public Class clsReportDB
    ''' <summary>
    ''' dummy is appended to the table name, so callers can read a suffixed payment table; the same
    ''' parameter works this way in getReceiptAttach_SQL.
    ''' </summary>
    Private Function getReceiptFooter(posuuid As String, grandTotal As Double, serviceItemLabel As String, serviceItemValue As Double, serviceItemTaxType As String, serviceItemTaxAmt As Double, deliveryItemLabel As String, deliveryItemValue As Double, deliveryItemTaxType As String, deliveryItemTaxAmt As Double, Optional dummy As String = "") As DataTable
        Dim dt As DataTable = New DataTable("pos_footer")
        dt.Columns.Add("pos_receipt_footer")
        dt.Columns.Add("pos_receipt_total_text")
        dt.Columns.Add("pos_receipt_total_is_negative")
        dt.Columns.Add("grand_total")
        dt.Columns.Add("item_service_charge_nickname")
        dt.Columns.Add("item_service_charge_value")
        dt.Columns.Add("item_service_charge_tax_type")
        dt.Columns.Add("item_service_charge_tax_amount")
        dt.Columns.Add("item_delivery_charge_nickname")
        dt.Columns.Add("item_delivery_charge_value")
        dt.Columns.Add("item_delivery_charge_tax_type")
        dt.Columns.Add("item_delivery_charge_tax_amount")

        Dim cmd As SqlCommand
        Dim sSQL As String
        Dim dr As SqlDataReader
        Dim dblPayAmount As Double = 0
        Dim isNegative As String = ""
        cmd = getCmd()
        sSQL = "select amount from pos_payment" + dummy + " where posuuid = '" + Replace(posuuid, "'", "''") + "';"
        cmd.Connection.Open()
        cmd.CommandText = sSQL
        dr = cmd.ExecuteReader()

        ' Each row overwrites dblPayAmount, so only the last row's amount survives, and once any
        ' row is negative isNegative stays "Negative". For example, amounts -50 then 20 give 20
        ' flagged Negative. With no rows the amount stays 0 and the flag stays empty.
        While dr.Read
            ' Val reads the leading number of the text and yields 0 when the text does not start
            ' with a number.
            dblPayAmount = Val(dr("amount").ToString)
            If dblPayAmount < 0 Then
                dblPayAmount = dblPayAmount * -1
                isNegative = "Negative"
            End If
        End While
        dr.Close()
        cmd.Connection.Close()

        ' The amount is already made positive here; its converted English-style text fills
        ' pos_receipt_total_text, while the sign travels separately in
        ' pos_receipt_total_is_negative.
        Dim varConvert As Converter = New Converter(dblPayAmount, Converter.ConvertStyle.English)
        Dim reformat As String = varConvert.Convert()
        ' Values must follow the column order added above, and the numeric arguments are stored as
        ' text through CStr.
        Dim Item() As String = {WELSALIXAdmin3x.varReceiptFooter, reformat, isNegative, CStr(grandTotal), serviceItemLabel, CStr(serviceItemValue), serviceItemTaxType, CStr(serviceItemTaxAmt), deliveryItemLabel, CStr(deliveryItemValue), deliveryItemTaxType, CStr(deliveryItemTaxAmt)}
        dt.Rows.Add(Item)

        Return dt
    End Function

    Private Function getReceiptJobSheet_SQL(posuuid As String) As String
        ' top(1) with order by jobdate desc picks the newest job sheet for the document, and the
        ' text then passes through t_my_select.
        Dim sSQL As String = "select top(1) jobno, jobdate, optician_admin_uuid, frame, lenses, remark, " +
            " R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD," +
            " SEG_HT, OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD, R_BC, L_BC, R_DIA, L_DIA, lens_type, history, R_ADD_VA, L_ADD_VA" +
            " from jobsheet_opto where refuuid = '" + Replace(posuuid, "'", "''") + "' and (offline != '3' or offline is null) order by jobdate desc"
        sSQL = t_my_select(sSQL)
        Return sSQL
    End Function

    Private Function getReceiptAppointment_SQL(posuuid As String) As String
        ' The newest linked event by events_time is chosen.
        Dim sSQL As String = "select top(1) subject, events_time, events_body from doc_event de left join events e on e.events_uuid = de.event_uuid where de.refuuid = '" + Replace(posuuid, "'", "''") + "' and (e.offline != '3' or e.offline is null) order by events_time desc"

        sSQL = t_my_select(sSQL)
        Return sSQL
    End Function

    Private Function getReceiptVehicle_SQL(posuuid As String) As String

        ' Unlike the job sheet and appointment builders, this one returns every matching vehicle
        ' link and does not pass through t_my_select.
        Dim sSQL As String = "select v.regno, v.model, v.maker, v.color, v.remark, vd.mileage, vd.next_serv_date, vd.next_serv_remark, vd.next_serv_mileage, v.chassis_no, v.vin from vehicle_doc vd left join vehicle v on v.vhcuuid = vd.vhcuuid where vd.refuuid = '" + Replace(posuuid, "'", "''") + "' and (vd.offline != '3' or vd.offline is null);"

        Return sSQL
    End Function

    Private Function getReceiptAttach_SQL(posuuid As String, Optional dummy As String = "") As String
        Dim sSQL As String = "select * from pos_attach" + dummy + " where posuuid = '" + Replace(posuuid, "'", "''") + "' and (offline is null or offline != '3');"
        Return sSQL
    End Function

    Private Function getReceiptCustomerLocker_SQL(customeruuid As String) As String
        Dim sSQL As String = "select i.itemcode, cl.qty, cl.refuuid, cl.date_expiry, cl.remark, cl.locker_no"
        sSQL += " from customer_locker cl left join inventoryitem i on i.itemuuid = cl.itemuuid"
        sSQL += " where cl.customeruuid = '" + Replace(customeruuid, "'", "''") + "'"
        ' A locker row qualifies when date_end is null, empty, earlier than 1999 or has a year
        ' before 2010. COALESCE replaces a null date_end with the current time formatted as
        ' yyyy-MM-dd HH:mm:ss.
        sSQL += " and (cl.date_end is null or cl.date_end='' or cl.date_end<'1999-01-01 00:00:00' or datepart(year, CONVERT(nvarchar(50), COALESCE(cl.date_end,'" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "'), 20)) <'2010');"
        sSQL = t_my_select(sSQL)
        Return sSQL
    End Function

End Class
