' Builds an in-memory POS document and syncs queue-number history with a web API.
' itemarr_to_dataset splits each "~~"-delimited item line into a POStbl row. That table's columns
' are copied from pos_cls.dsTcpapi, and the line's option uuids become POStblOption rows named
' from the item_group table. uploadqnumber_hist posts each local qnumber_hist row flagged offline
' to set_queue.php and clears the flag when the reply is "success". Unless the server reports an
' expired account or failed authentication, it then posts each uuid in qnumber_hist_deleted to
' set_qnumber_hist_del.php and deletes that local row.
Imports System.Text
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class clsTcpAPI3x
    ''' <summary>
    ''' Returns a DataSet with POStbl, POStblOption and POStblSet tables. Their column names, types
    ''' and captions mirror the same-named tables in pos_cls.dsTcpapi, so the result is read with
    ''' the same column names as that dataset. Each element of itemArr is one item line, and fields
    ''' are found by position after splitting on "~~", so callers must keep that field order. The
    ''' database is queried only for lines that carry options.
    ''' </summary>
    Public Function itemarr_to_dataset(ByVal itemArr As String(), ByVal itemTag_arr As ixlavel.item_tag()) As DataSet
        Dim ds As New DataSet
        Dim dtPOS As DataTable
        Dim itemdetailarr As ixlavel.clsTax.itemdetail()
        dtPOS = New DataTable
        dtPOS.TableName = "POStbl"
        ds.Tables.Add(dtPOS)
        ' A column is added only when its name is not already present, so a name repeated in the
        ' source schema yields one column rather than an exception.
        For Each col As DataColumn In pos_cls.dsTcpapi.Tables("POStbl").Columns
            If dtPOS.Columns(col.ColumnName) Is Nothing Then
                Dim ds_c As DataColumn = dtPOS.Columns.Add(col.ColumnName, col.DataType)
                ds_c.Caption = col.Caption
            End If
        Next

        Dim dtOption As DataTable
        dtOption = New DataTable
        dtOption.TableName = "POStblOption"
        ds.Tables.Add(dtOption)
        For Each col As DataColumn In pos_cls.dsTcpapi.Tables("POStblOption").Columns
            If dtOption.Columns(col.ColumnName) Is Nothing Then
                Dim ds_c As DataColumn = dtOption.Columns.Add(col.ColumnName, col.DataType)
                ds_c.Caption = col.Caption
            End If
        Next

        Dim dtPosSet As DataTable
        dtPosSet = New DataTable
        dtPosSet.TableName = "POStblSet"
        ds.Tables.Add(dtPosSet)
        For Each col As DataColumn In pos_cls.dsTcpapi.Tables("POStblSet").Columns
            If dtPosSet.Columns(col.ColumnName) Is Nothing Then
                Dim ds_c As DataColumn = dtPosSet.Columns.Add(col.ColumnName, col.DataType)
                ds_c.Caption = col.Caption
            End If
        Next

        ReDim itemdetailarr(itemArr.Count - 1)
        If Not itemArr Is Nothing Then
            Dim i As Integer = 1
            Dim ii As Integer = 0
            Dim setitemuuid As String = ""
            For Each line In itemArr
                Dim dr As DataRow = ds.Tables("POStbl").NewRow
                ' Positions used: 0 item uuid, 1 price, 2 qty, 3 URL-encoded name, 4 discount, 5
                ' parent item for set children, 6 unit, 12 URL-encoded remark, 13 and 14 option
                ' text and uuids, 15 to 21 serial, check, service and set data and price uuid, 23
                ' creation date, 24 to 26 tax fields, 27 completion date, 30 cost, 35 receipt
                ' hiding, 37 exchange uuid, 38 detail uuid.
                Dim item_spt As String() = Split(line, "~~")
                dr("itemuuid") = item_spt(0)
                ' Thousands separators are removed before storing, so "1,250.50" is stored as
                ' "1250.50" and then converted by the column's type.
                dr("price") = item_spt(1).Replace(",", "")
                ' Val reads the leading numeric characters and yields 0 for empty or non-numeric
                ' text, so "3pcs" gives 3 and "" gives 0.
                dr("qty") = Val(item_spt(2))
                ' With the compulsory-quantity setting on, a zero quantity becomes 1. This
                ' includes a zero that came from an empty field.
                If WELSALIXAdmin3x.varPosCompulQtyNotZero Then
                    If dr("qty") = 0 Then
                        dr("qty") = 1
                    End If
                End If
                dr("item") = System.Web.HttpUtility.UrlDecode(item_spt(3))
                dr("disc") = Val(item_spt(4))
                dr("disc_ori_value") = Val(item_spt(4))
                dr("unituuid") = item_spt(6)
                ' Only lines with 39 or more fields carry their own detail uuid; shorter lines get
                ' a new GUID, and the check below also replaces an empty one. This uuid keys the
                ' line's option rows and its set children, so it must be non-empty before either
                ' is built.
                If item_spt.Count >= 39 Then
                    dr("posdetailuuid") = item_spt(38)
                Else
                    dr("posdetailuuid") = Guid.NewGuid.ToString
                End If

                If dr("posdetailuuid") = "" Then
                    dr("posdetailuuid") = Guid.NewGuid.ToString
                End If


                dr("remark") = System.Web.HttpUtility.UrlDecode(item_spt(12))
                dr("option") = item_spt(13)
                ' Options are expanded only when both the option text and the uuid list are
                ' non-empty. For example, "a|~|b" in field 14 gives two option rows, each with qty
                ' 1 and linked to this line through docuuid.
                If Not item_spt(13) = "" And Not item_spt(14) = "" Then
                    Dim optionuuidspt As String() = Split(item_spt(14), "|~|")
                    Dim cmd As SqlCommand = getCmd()
                    ' The connection is opened once per item line that has options and closed
                    ' after all of that line's lookups, not once per option.
                    cmd.Connection.Open()
                    For optIdx As Integer = 0 To optionuuidspt.Length - 1
                        Dim group_name As String = ""
                        cmd.CommandText = "Select g.groupname " & _
                                          " From item_group g" & _
                                          " where g.companyid=@companyid and g.itemgroupuuid=@itemgroupuuid"
                        ' The same command object serves every option, so the previous parameters
                        ' are cleared before adding new ones. Otherwise a second @companyid and
                        ' @itemgroupuuid would be added.
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        cmd.Parameters.AddWithValue("@itemgroupuuid", optionuuidspt(optIdx))
                        Dim rd As SqlDataReader = cmd.ExecuteReader()
                        ' If the group uuid has no match for the current company, the option name
                        ' stays empty. If several rows match, the last one read wins.
                        group_name = ""
                        While rd.Read
                            group_name = rd.Item("groupname").ToString
                        End While
                        rd.Close()

                        Dim drOpt As DataRow = ds.Tables("POStblOption").NewRow
                        drOpt("doc_op_uuid") = Guid.NewGuid.ToString
                        drOpt("docuuid") = dr("posdetailuuid")
                        drOpt("itemgroupuuid") = optionuuidspt(optIdx)
                        drOpt("option_name") = group_name
                        drOpt("qty") = 1

                        ds.Tables("POStblOption").Rows.Add(drOpt)
                    Next

                    cmd.Connection.Close()
                End If
                dr("optionuuid") = item_spt(14)
                dr("serial") = item_spt(15)
                dr("serialuuid") = item_spt(16)
                ' Only the exact text "1" sets the check flag; "true", "0" or "" all give False.
                dr("chk") = (item_spt(17) = "1")
                dr("serv") = item_spt(18)
                dr("servByid") = item_spt(19)
                ' Set id 1 marks a child of a set. Its parent detail uuid is the detail uuid of
                ' the latest earlier row whose set id is not 1, so children must follow their
                ' parent in itemArr. For set ids 2, 1, 1, both children point at the first row. A
                ' child at the start of the array gets an empty parent detail uuid.
                dr("setid") = Val(item_spt(20))
                If dr("setid") = 1 Then
                    dr("parent_itemuuid") = item_spt(5)
                    dr("parent_dtluuid") = setitemuuid
                End If
                If dr("setid") <> 1 And dr("setid") <> 2 Then
                    ii = itemTag_arr(i - 1).uselater
                End If
                dr("priceuuid") = item_spt(21)
                dr("tax_type") = item_spt(24)
                dr("tax") = Val(item_spt(25))
                dr("taxcodeuuid") = item_spt(26)
                ' Empty completion and creation dates are stored as 1900-01-01 00:00:00 rather
                ' than left empty.
                If item_spt(27) = "" Then
                    dr("complete_date") = "1900-01-01 00:00:00"
                Else
                    dr("complete_date") = item_spt(27)
                End If

                If item_spt(23) = "" Then
                    dr("datecreation") = "1900-01-01 00:00:00"
                Else
                    dr("datecreation") = item_spt(23)
                End If

                dr("cost") = Val(item_spt(30))
                dr("hide_from_receipt") = Val(item_spt(35))
                dr("goodsexchangeuuid") = item_spt(37)

                ' The item_tag structure itself is stored in the row's item_tag column, alongside
                ' the parsed text fields.
                dr("item_tag") = itemTag_arr(i - 1)
                Dim qty As Decimal = dr("qty")

                ds.Tables("POStbl").Rows.Add(dr)
                ' This runs after the row is added, so any row that is not a child becomes the
                ' parent for the child rows that follow it. Child rows never change it.
                If dr("setid") <> 1 Then
                    setitemuuid = dr("posdetailuuid").ToString
                End If

            Next
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Uploads pending queue-number history and then pending deletions, one HTTP POST per row. Each
    ''' body is ASCII form data led by the API key. A history row is marked synced (offline = 0)
    ''' only on a "success" reply; any other reply leaves it flagged for a later run.
    ''' </summary>
    Public Function uploadqnumber_hist()
        Dim returnstr
        Dim uploadresult As Integer
        Dim cmd As SqlCommand = DB.getlzcmd
        Dim da As SqlDataReader
        Dim dt As DataTable
        cmd.Connection.Open()
        ' Rows with offline 1 or 2 are pending upload. The reader is loaded fully into a
        ' DataTable, so the same command and connection can run the per-row UPDATE inside the
        ' loop.
        Dim sqls = "Select * from qnumber_hist h where offline = 1 or offline = 2"
        cmd.CommandText = sqls
        da = cmd.ExecuteReader()
        dt = New DataTable
        dt.Load(da)
        Dim msg As String
        Dim strFunc As New ixlavel.String_func
        msg = ""
        Dim reqStream As Stream = Nothing
        For Each dr As DataRow In dt.Rows
            Dim qno_hist_uuid As String
            Dim qnoid As String
            Dim qno As String
            Dim qno_format As String
            Dim prefix As String
            Dim customeruuid As String
            Dim create_date As String
            Dim served_date As String
            Dim possible_serve_date As String
            Dim served_delta_time As String
            Dim serve_done As String
            Dim served_done_date As String
            Dim next_serve_no As String
            Dim transuuid As String
            Dim serve_by_adminid As String
            Dim serve_by_counter As String
            Dim companyid As String
            Dim served_by As String
            Dim serving As String
            Dim display As String
            Dim status As String
            Dim statusid As String
            Dim qnouuid As String
            Dim phone As String
            Dim cust_name As String
            Dim cust_email As String
            Dim appointment_date As String
            Dim remark As String
            Dim source As String
            Dim online_create_date As String
            Dim offline As String

            qno_hist_uuid = dr("qno_hist_uuid").ToString
            qnoid = dr("qnoid").ToString
            qno = dr("qno").ToString
            qno_format = dr("qno_format").ToString
            prefix = dr("prefix").ToString
            customeruuid = dr("customeruuid").ToString

            create_date = ""
            ' Dates are sent as "yyyy-MM-dd HH:mm:ss" and an empty value is sent as an empty
            ' string. Text that TryParse cannot read leaves d at its default, which is sent as
            ' 0001-01-01 00:00:00.
            If dr("create_date").ToString <> "" Then
                Dim d As Date
                Date.TryParse(dr("create_date").ToString, d)
                create_date = d.ToString("yyyy-MM-dd HH:mm:ss")
            End If

            served_date = ""
            If dr("served_date").ToString <> "" Then
                Dim d As Date
                Date.TryParse(dr("served_date").ToString, d)
                served_date = d.ToString("yyyy-MM-dd HH:mm:ss")
            End If


            possible_serve_date = ""
            If dr("possible_serve_date").ToString <> "" Then
                Dim d As Date
                Date.TryParse(dr("possible_serve_date").ToString, d)
                possible_serve_date = d.ToString("yyyy-MM-dd HH:mm:ss")
            End If


            served_delta_time = dr("served_delta_time").ToString

            serve_done = "0"
            ' Bit columns come back as "True" or "False", so serve_done, serving and display are
            ' sent as "1" or "0".
            If dr("serve_done").ToString = "True" Then serve_done = "1"

            served_done_date = ""
            If dr("served_done_date").ToString <> "" Then
                Dim d As Date
                Date.TryParse(dr("served_done_date").ToString, d)
                served_done_date = d.ToString("yyyy-MM-dd HH:mm:ss")
            End If


            next_serve_no = dr("next_serve_no").ToString
            transuuid = dr("transuuid").ToString
            serve_by_adminid = dr("serve_by_adminid").ToString
            serve_by_counter = dr("serve_by_counter").ToString
            companyid = dr("companyid").ToString
            served_by = dr("served_by").ToString

            serving = "0"
            If dr("serving").ToString = "True" Then serving = "1"


            display = "0"
            If dr("display").ToString = "True" Then display = "1"

            status = dr("status").ToString
            statusid = dr("statusid").ToString
            qnouuid = dr("qnouuid").ToString
            phone = dr("phone").ToString
            cust_name = dr("cust_name").ToString
            cust_email = dr("cust_email").ToString


            appointment_date = ""
            If dr("appointment_date").ToString <> "" Then
                Dim d As Date
                Date.TryParse(dr("appointment_date").ToString, d)
                appointment_date = d.ToString("yyyy-MM-dd HH:mm:ss")
            End If

            remark = dr("remark").ToString

            source = dr("source").ToString

            online_create_date = ""
            If dr("online_create_date").ToString <> "" Then
                Dim d As Date
                Date.TryParse(dr("online_create_date").ToString, d)
                online_create_date = d.ToString("yyyy-MM-dd HH:mm:ss")
            End If

            offline = dr("offline").ToString

            Dim enc As Encoding = Encoding.ASCII
            ' The API key leads the body, and every column follows under its own column name in a
            ' fixed order; ContentLength is later set from this byte count.
            Dim qstring As Byte() = enc.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey &
                                                                    "&qno_hist_uuid=" & qno_hist_uuid &
                                                                    "&qnoid=" & qnoid &
                                                                    "&qno=" & qno &
                                                                    "&qno_format=" & qno_format &
                                                                    "&prefix=" & prefix &
                                                                    "&customeruuid=" & customeruuid &
                                                                    "&create_date=" & create_date &
                                                                    "&served_date=" & served_date &
                                                                    "&possible_serve_date=" & possible_serve_date &
                                                                    "&served_delta_time=" & served_delta_time &
                                                                    "&serve_done=" & serve_done &
                                                                    "&served_done_date=" & served_done_date &
                                                                    "&next_serve_no=" & next_serve_no &
                                                                    "&transuuid=" & transuuid &
                                                                    "&serve_by_adminid=" & serve_by_adminid &
                                                                    "&serve_by_counter=" & serve_by_counter &
                                                                    "&companyid=" & companyid &
                                                                    "&served_by=" & served_by &
                                                                    "&serving=" & serving &
                                                                    "&display=" & display &
                                                                    "&status=" & status &
                                                                    "&statusid=" & statusid &
                                                                    "&qnouuid=" & qnouuid &
                                                                    "&phone=" & phone &
                                                                    "&cust_name=" & cust_name &
                                                                    "&cust_email=" & cust_email &
                                                                    "&appointment_date=" & appointment_date &
                                                                    "&remark=" & remark &
                                                                    "&source=" & source &
                                                                    "&online_create_date=" & online_create_date &
                                                                    "&offline=" & offline)

            Dim uriString As [Uri] = New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/set_queue.php")
            Dim d_req As System.Net.WebRequest = System.Net.WebRequest.Create(uriString)
            d_req.ContentType = "application/x-www-form-urlencoded"
            d_req.Method = "POST"
            d_req.ContentLength = qstring.Length
            reqStream = d_req.GetRequestStream()
            reqStream.Write(qstring, 0, qstring.Length)
            Dim UploadTRResponse As System.Net.WebResponse = d_req.GetResponse()
            Dim reader As New StreamReader(UploadTRResponse.GetResponseStream())
            ' The reply is passed through strFunc.Strip and trimmed on both sides before
            ' comparison, so only an exact "success" marks the row as uploaded.
            Dim reply As String = strFunc.Strip(reader.ReadToEnd().Trim).Trim
            uploadresult = 1
            If reply = "success" Then
                cmd.CommandText = "Update qnumber_hist set offline = 0 where qno_hist_uuid=@qno_hist_uuid"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@qno_hist_uuid", qno_hist_uuid)
                cmd.ExecuteNonQuery()
            ElseIf reply = "Your account expired." Or reply = "Authentication failed" Then
                ' An expired account or failed authentication stops the upload loop. The reply
                ' stays in msg, which also skips the deletion pass below.
                msg = reply
                Exit For
            End If

        Next
        ' msg holds one of those two texts only after that early exit; otherwise it is still "",
        ' so the deletion pass runs.
        If Not msg = "Your account expired." And Not msg = "Authentication failed" Then
            'part 2 delete
            cmd.CommandText = "select * from qnumber_hist_deleted"
            cmd.Parameters.Clear()
            Dim daDel As SqlDataReader = cmd.ExecuteReader()
            Dim dtDel As New DataTable
            dtDel.Load(daDel)
            ' Each pending deletion is posted as qhuc, and its reply is not read. The local record
            ' is removed once GetResponse returns, which happens only if the request did not
            ' throw.
            For Each dr As DataRow In dtDel.Rows
                Dim qno_hist_uuid As String = ""
                qno_hist_uuid = dr("qno_hist_uuid").ToString
                Dim uriString As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "API/set_qnumber_hist_del.php")
                Dim d_req As System.Net.WebRequest = System.Net.WebRequest.Create(uriString)
                d_req.ContentType = "application/x-www-form-urlencoded"
                d_req.Method = "POST"
                Dim qstring As Byte() = System.Text.Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey &
                                      "&qhuc=" & qno_hist_uuid)
                Dim delStream As Stream = Nothing
                d_req.ContentLength = qstring.Length
                delStream = d_req.GetRequestStream()
                delStream.Write(qstring, 0, qstring.Length)
                Dim UploadTRResponse As System.Net.WebResponse = d_req.GetResponse()
                Dim reader As New StreamReader(UploadTRResponse.GetResponseStream())
                cmd.CommandText = "delete from qnumber_hist_deleted where qno_hist_uuid=@qno_hist_uuid"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@qno_hist_uuid", qno_hist_uuid)
                cmd.ExecuteNonQuery()
            Next
        End If

        ' The one connection opened at the start serves the select, every update and the whole
        ' deletion pass, and is closed only here.
        cmd.Connection.Close()

        Return returnstr
    End Function

End Class
