' Lists open receipts for the current company and branch within a date range, shows one receipt's
' lines with recomputed totals, and hands several receipts to a bulk-payment form. A receipt
' counts as open when it is not void, has a payment amount above zero and has been paid less than
' that amount. A search runs in stages: btnSearch_Click shows a wait form and starts the
' tPopulateReceipt timer, then starts a thread that runs search_receipt. search_receipt marshals
' itself onto the UI thread, builds receipt_cmd and starts a second thread that runs write_admin,
' which fills receiptDT. The timer polls the populatingReceipt flag and binds receiptDT to the
' grid once the flag drops. For the detail view, the position of each dgwPosDetail column is fixed
' at load time, so showDetail and btnShowDetail_Click depend on that order.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPrinting
Imports System.Text.RegularExpressions
Imports DevExpress.XtraSplashScreen

Public Class frmReceiptBulk
    ''' <summary>
    ''' Holds the last date-range clause built by search_receipt. It is only overwritten when the
    ''' new clause is non-empty.
    ''' </summary>
    Dim strWherePublic As String
    ''' <summary>
    ''' Public so other forms can set it. search_receipt clears both c_uuid and c_name whenever
    ''' c_uuid is non-empty, and btnReset_Click clears c_uuid.
    ''' </summary>
    Public c_uuid As String = ""
    Public c_name As String = ""
    ''' <summary>
    ''' search_receipt writes this SQL text on the UI thread and write_admin reads it on a
    ''' background thread. It is ready in time because search_receipt starts that thread only after
    ''' the last assignment.
    ''' </summary>
    Dim receipt_cmd As String
    Public combineReceipt As Integer = 0
    ''' <summary>
    ''' Copied into cboReportDay at load. "Custom" leaves the date pickers as Receipt_Load set them.
    ''' </summary>
    Public reportDay As String = "Custom"

    Dim strWhereReceiptPublic As String
    Dim consigngroupbyPublic As String
    ''' <summary>
    ''' Shared between threads and the timer. It is True while write_admin fills receiptDT and while
    ''' the timer binds the grid. btnSearch_Click ignores clicks while it is set, and the timer
    ''' waits until it is False.
    ''' </summary>
    Dim populatingReceipt As Boolean = False

    ''' <summary>
    ''' Built once when the form is created, from db_conn and the admin decimal setting.
    ''' btnShowDetail_Click uses it for every line subtotal and receipt total.
    ''' </summary>
    Dim tax_cls As New ixlavel.clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

    ''' <summary>
    ''' One table reused by every search. write_admin clears its rows and refills it, and the timer
    ''' binds it to gcReceipt.
    ''' </summary>
    Dim receiptDT As New DataTable()

    Private Sub frmReceipt_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The form is disposed as soon as it closes, so this instance cannot be shown again.
        Me.Dispose()
    End Sub

    Private Sub Receipt_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Creates the columns first and then names and sizes them by index, so both calls must run
        ' in this order before showDetail adds any rows.
        Call layoutPosDetail_initial()
        Call layoutPosDetail()

        dtpReceiptFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
        dtpReceiptto.CustomFormat = "dd MMM yyyy hh:mm tt"
        ' Assigning a string to Value converts it to a date in the current culture. The default
        ' range therefore runs from today at 00:00 to today at 23:59.
        dtpReceiptFrom.Value = System.DateTime.Now.ToString("dd MMM yyyy 00:00")
        dtpReceiptto.Value = System.DateTime.Now.ToString("dd MMM yyyy 23:59")
        Me.cboReportDay.Text = Me.reportDay
    End Sub

    ''' <summary>
    ''' Runs on a background thread started by search_receipt. It raises the flag, fills receiptDT
    ''' from receipt_cmd, and lowers the flag, which tells the timer the rows are ready. A failure
    ''' is shown in a message box and the flag is still cleared, so the timer binds whatever rows
    ''' were loaded.
    ''' </summary>
    Private Sub write_admin()
        populatingReceipt = True

        Dim da As SqlClient.SqlDataAdapter = getAdp(receipt_cmd)
        ' CommandTimeout is in seconds. This allows up to ten minutes for wide date ranges.
        da.SelectCommand.CommandTimeout = 600
        ' Clear removes only the rows. Columns from an earlier search stay on the table, and Fill
        ' maps the new result onto them by name.
        receiptDT.Clear()
        Try
            da.Fill(receiptDT)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        populatingReceipt = False

    End Sub


    ''' <summary>
    ''' Replaces the rows of dgwPosDetail with the lines of one receipt, then enriches each row with
    ''' option groups, serials, serving staff and an item-code override, using one extra query per
    ''' row for each. It always returns True. An exception in the enrichment loop shows a message
    ''' and leaves the remaining rows as they were loaded.
    ''' </summary>
    Function showDetail(ByVal posuuid As String) As Boolean
        Dim dt_pos As New DataTable
        Dim sql As String = ""
        ' amount is price × qty − discount, and percent is the discount as a share of price × qty,
        ' rounded to 2 places. For example, price 10, qty 2 and discount 4 give amount 16 and
        ' percent 20. The CASE guards return 0 for a zero price or zero quantity instead of
        ' dividing. tax_amount comes back as display text such as "6 %", "6 % incl" or "6 incl"
        ' depending on tax_type.
        sql = _
                "Select '', i.itemcode, posdtl.price, posdtl.itemqty," & _
                "(posdtl.price*posdtl.itemqty- posdtl.discount) as amount " & _
                ",posdtl.itemuuid, posdtl.discount," & _
                " CASE WHEN posdtl.price = 0 THEN 0 WHEN posdtl.price = NULL THEN 0 WHEN posdtl.price = '' THEN 0 WHEN posdtl.itemqty = 0 THEN 0" & _
                " ELSE ROUND(posdtl.discount/posdtl.price/posdtl.itemqty*100,2) END" & _
                " as [percent],posdtl.parent_itemuuid, posdtl.locuuid, posdtl.unituuid" & _
                ", posdtl.remark, '' as options,'' as optionuuid,'' as serial ,c.voucher " & _
                ",'' as serialuuid, i.serial_ctrl, posdtl.posdetailuuid, coalesce(dtlext.tax_type, '') as tax_type" & _
                ", (CASE WHEN coalesce(dtlext.tax_type, '')  = 'Inclusive Percentage' THEN " & _
                " cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' % incl'" & _
                " WHEN coalesce(dtlext.tax_type, '')  = 'Percentage' THEN " & _
                " cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' %'" & _
                " WHEN coalesce(dtlext.tax_type, '') = 'Inclusive Amount' THEN " & _
                "  cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) + ' incl'" & _
                " else " & _
                " cast(coalesce(dtlext.tax_amount, '0') as nvarchar(5)) " & _
                "END) AS tax_amount, dtlext.adminuuid, admin.usercode, posdtl.setid, posdtl.itemcode as dtlitemcode, posdtl.chk, complete_date From posdetail posdtl" & _
                " Inner Join inventoryitem i On posdtl.itemuuid = i.itemuuid" & _
                " Left Join itemcategory c On i.categoryuuid = c.categoryuuid" & _
                " Left Join pos_detail_ext dtlext On posdtl.posdetailuuid = dtlext.posdtluuid" & _
                " Left Join admin On dtlext.adminuuid = admin.adminuuid" & _
                " where posdtl.companyid=@companyid" & _
                " and posdtl.posuuid=@posuuid" & _
                " order by posdtl.itemid_drink"

        'the chk column is a checkbox column, so the db value is converted to a checkbox value here
        dgwPosDetail.SuspendLayout()
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ' An id of Nothing is sent as an empty string, which matches no detail rows.
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlClient.SqlDataReader
        cmd.Connection.Open()
        dgwPosDetail.Rows.Clear()
        dr = cmd.ExecuteReader
        While dr.Read
            With dr
                ' The array positions must match the 27 columns that layoutPosDetail_initial
                ' created: 25 text columns, then chk, then complete_date. Slot 0 stays blank here
                ' and is filled with the line number below. chk becomes True only when the stored
                ' value's text is "1".
                Dim row As Object() = New [Object]() {"", .Item("itemcode").ToString, .Item("price").ToString, .Item("itemqty").ToString, .Item("amount").ToString _
                                                      , .Item("itemuuid").ToString, .Item("discount").ToString, .Item("percent").ToString, .Item("parent_itemuuid").ToString, .Item("locuuid").ToString, .Item("unituuid").ToString _
                                                      , .Item("remark").ToString, .Item("options").ToString, .Item("optionuuid").ToString, .Item("serial").ToString, .Item("voucher").ToString, .Item("serialuuid").ToString _
                                                      , .Item("serial_ctrl").ToString, .Item("posdetailuuid").ToString, .Item("tax_type").ToString, .Item("tax_amount").ToString _
                                                      , .Item("adminuuid").ToString, .Item("usercode").ToString, .Item("setid").ToString, .Item("dtlitemcode").ToString, _
                                                      CBool(If(.Item("chk").ToString = "1", 1, 0)), .Item("complete_date").ToString}
                dgwPosDetail.Rows.Add(row)
            End With
        End While
        dr.Close()
        cmd.Connection.Close()

        ' update number
        Try
            Dim i As Integer = 1
            Dim ttlAmount As Double = 0.0
            Dim itemNo As Integer = 1
            For i = 0 To dgwPosDetail.RowCount - 1
                ' Only top-level lines (empty parent_itemuuid) can get a number, and among them
                ' only those with setid "0", "" or "3". Child lines keep the blank from loading.
                ' For example, a parent with setid 0, then a child, then another parent with setid
                ' 0 are numbered 1, "", 2. btnShowDetail_Click later treats a non-blank number as
                ' the test for which lines enter the tax calculation.
                If Trim(dgwPosDetail(8, i).Value.ToString) = "" Then 'parent_itemuuid
                    Dim setid As String = dgwPosDetail(23, i).Value.ToString
                    If setid = "0" Or setid = "" Or setid = "3" Then
                        dgwPosDetail(0, i).Value = itemNo.ToString
                        itemNo += 1
                    Else
                        dgwPosDetail(0, i).Value = ""
                    End If

                End If
                ' Val reads the leading numeric part of the text and yields 0 for text that does
                ' not start with a number.
                ttlAmount = ttlAmount + Val(dgwPosDetail(4, i).Value.ToString)
                ' Looks up the option groups attached to this detail line, using column 18, the
                ' posdetailuuid, as the docuuid.
                sql = "SELECT groupname FROM doc_option" & _
                        " LEFT JOIN item_group ON doc_option.itemgroupuuid = item_group.itemgroupuuid" & _
                        " WHERE doc_option.companyid = @companyid AND doc_option.docuuid = @docuuid;"

                Dim adp As Object

                adp = getAdp(sql)
                adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                adp.SelectCommand.Parameters.AddWithValue("@docuuid", dgwPosDetail(18, i).Value.ToString)
                adp.Fill(dt_pos)

                If dt_pos.Rows.Count > 0 Then
                    For Each row As DataRow In dt_pos.Rows

                        ' Builds a comma-separated list in the Option column. For example, groups
                        ' A and B give "A,B".
                        If dgwPosDetail(12, i).Value.ToString = "" Then
                            dgwPosDetail(12, i).Value = row("groupname").ToString
                        Else
                            dgwPosDetail(12, i).Value = (dgwPosDetail(12, i).Value.ToString & "," & row("groupname").ToString)
                        End If

                    Next
                End If


                'get serial and fix placed, per item only, not per line
                Dim price As Double = dgwPosDetail(2, i).Value
                Dim serial, serial_uuid As String
                serial = ""
                serial_uuid = ""
                ' For a negative price, only serials of voucher categories are taken, and the
                ' barcode's dtluuid is matched against the receipt id. For other lines it is
                ' matched against the detail line id (see the parameter below).
                If price < 0 Then
                    sql = "Select b.serial, b.serialuuid" & _
                        " From inventory_barcode b" & _
                        " Inner Join inventoryitem i On b.itemuuid = i.itemuuid" & _
                        " Inner Join itemcategory c On i.categoryuuid = c.categoryuuid" & _
                        " where i.itemuuid=@itemuuid" & _
                        " and b.companyid=@companyid" & _
                        " and c.voucher=1" & _
                        " and b.dtluuid=@dtluuid"

                Else
                    sql = "Select b.serial, b.serialuuid" & _
                                       " From inventory_barcode b" & _
                                       " Inner Join inventoryitem i On b.itemuuid = i.itemuuid" & _
                                       " Inner Join itemcategory c On i.categoryuuid = c.categoryuuid" & _
                                       " where i.itemuuid=@itemuuid" & _
                                       " and b.companyid=@companyid" & _
                                       " and b.dtluuid=@dtluuid"
                End If

                ' Removes both the rows and the schema, so the serial query fills dt_pos with its
                ' own columns.
                dt_pos.Rows.Clear()
                dt_pos.Columns.Clear()

                serial = ""
                Dim adp1 As Object
                adp1 = getAdp(sql)
                adp1.SelectCommand.Parameters.AddWithValue("@itemuuid", dgwPosDetail(5, i).Value.ToString)
                adp1.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                ' Picks the dtluuid value that matches the branch chosen above: the receipt id
                ' when the price is negative, otherwise the detail line id.
                adp1.SelectCommand.Parameters.AddWithValue("@dtluuid", If(price < 0, If(posuuid, ""), dgwPosDetail(18, i).Value.ToString))
                adp1.Fill(dt_pos)
                If dt_pos.Rows.Count > 0 Then
                    For Each row As DataRow In dt_pos.Rows

                        ' Serials are joined with "," for display, and their uuids with "|~|". For
                        ' example, two barcodes give "S1,S2" and "u1|~|u2".
                        If serial = "" Then
                            serial = row.Item("serial").ToString
                        Else
                            serial = serial.ToString & "," & row.Item("serial").ToString
                        End If

                        If serial_uuid = "" Then
                            serial_uuid = row.Item("serialuuid").ToString
                        Else
                            serial_uuid = serial_uuid.ToString & "|~|" & row.Item("serialuuid").ToString
                        End If
                    Next
                End If
                ' The online lookup is used only when no serial was found locally, the
                ' voucher-online permission is granted and the internet flag is set. The sign of
                ' the price chooses between the voucher lookup and the inventory lookup.
                If serial = "" Then
                    If WELSALIX3x.getPermission(WELSALIX3x.perm_Voucher_online) = True And internet = True Then
                        If price < 0 Then
                            serial = voucher3x_cls.getVoucherSerialOnline(posuuid, dgwPosDetail(5, i).Value.ToString, serial_uuid)
                        Else
                            serial = inventory3x_cls.getSerialOnline(dgwPosDetail(18, i).Value.ToString, serial_uuid)
                        End If

                    End If
                End If
                dgwPosDetail(14, i).Value = serial
                dgwPosDetail(16, i).Value = serial_uuid
                ' Clears the table again so the serving-staff query below starts from an empty
                ' schema.
                dt_pos.Rows.Clear()
                dt_pos.Columns.Clear()

                'serv by
                Dim servBy As String = ""
                Dim servByUuid As String = ""
                ' Collects the staff recorded against this detail line, excluding the admin id
                ' passed as @adminuuid.
                sql = "select a.adminuuid, a.usercode " & _
                    "from doc_service_by doc " & _
                    "left join admin a on a.adminuuid = doc.adminuuid " & _
                    "where posdtluuid = @posdtluuid and a.adminuuid != @adminuuid;"
                adp1 = getAdp(sql)
                adp1.SelectCommand.Parameters.AddWithValue("@posdtluuid", dgwPosDetail(18, i).Value.ToString)
                adp1.SelectCommand.Parameters.AddWithValue("@adminuuid", dgwPosDetail(19, i).Value.ToString)
                adp1.Fill(dt_pos)
                If dt_pos.Rows.Count > 0 Then
                    For Each row As DataRow In dt_pos.Rows

                        If servByUuid.ToString = "" Then
                            servBy = row.Item("usercode").ToString
                            servByUuid = row.Item("adminuuid").ToString
                        Else
                            servBy = servBy.ToString & "," & row.Item("usercode").ToString
                            servByUuid = servByUuid.ToString & "," & row.Item("adminuuid").ToString
                        End If
                    Next
                End If
                ' These cells are always overwritten, with empty strings when the query returns
                ' nothing, which replaces the usercode and adminuuid loaded from pos_detail_ext.
                dgwPosDetail.Item("usercode", i).Value = servBy
                dgwPosDetail.Item("adminuuid", i).Value = servByUuid
                'serv by

                If Not dgwPosDetail.Item("dtlitemcode", i).Value.ToString = "" Then
                    dgwPosDetail(1, i).Value = dgwPosDetail.Item("dtlitemcode", i).Value
                End If
            Next
            dgwPosDetail.ResumeLayout()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Creates 25 placeholder text columns, then the chk checkbox column and complete_date.
    ''' showDetail fills rows by position, so the number and order of these Add calls must match its
    ''' row array. layoutPosDetail then assigns the real headers and the names used for lookups.
    ''' </summary>
    Private Sub layoutPosDetail_initial()
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")
        dgwPosDetail.Columns.Add("no", "no")

        Dim clm_chk As New DataGridViewCheckBoxColumn()
        clm_chk.HeaderText = ""
        clm_chk.Name = "chk"
        dgwPosDetail.Columns.Add(clm_chk)
        dgwPosDetail.Columns.Add("complete_date", "Complete Date")
    End Sub


    ''' <summary>
    ''' Sets headers, widths and visibility by index. It also gives the names "no", "price", "qty",
    ''' "amount" and "%" that btnShowDetail_Click uses to read cells. Columns holding ids are hidden
    ''' but stay in the grid because later code reads them by index.
    ''' </summary>
    Private Sub layoutPosDetail()
        dgwPosDetail.Columns(0).HeaderText = "No"
        dgwPosDetail.Columns(0).Name = "no"
        dgwPosDetail.Columns(0).Width = 35
        dgwPosDetail.Columns(0).ReadOnly = True

        dgwPosDetail.Columns(1).HeaderText = "Item"
        dgwPosDetail.Columns(1).Width = 70
        dgwPosDetail.Columns(1).ReadOnly = True
        dgwPosDetail.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgwPosDetail.Columns(2).HeaderText = "Price"
        dgwPosDetail.Columns(2).Name = "price"
        dgwPosDetail.Columns(2).Width = 50
        dgwPosDetail.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwPosDetail.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(3).HeaderText = "Qty"
        dgwPosDetail.Columns(3).Name = "qty"
        dgwPosDetail.Columns(3).Width = 40
        dgwPosDetail.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        dgwPosDetail.Columns(4).HeaderText = "Amount"
        dgwPosDetail.Columns(4).Name = "amount"
        dgwPosDetail.Columns(4).Width = 50
        dgwPosDetail.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwPosDetail.Columns(4).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(4).ReadOnly = True

        dgwPosDetail.Columns(5).HeaderText = "itemuuid"
        dgwPosDetail.Columns(5).Width = 90
        dgwPosDetail.Columns(5).Visible = False

        dgwPosDetail.Columns(6).HeaderText = "Disc"
        dgwPosDetail.Columns(6).Width = 45
        dgwPosDetail.Columns(6).Visible = True
        dgwPosDetail.Columns(6).ReadOnly = True

        dgwPosDetail.Columns(7).HeaderText = "%"
        dgwPosDetail.Columns(7).Name = "%"
        dgwPosDetail.Columns(7).Width = 45
        dgwPosDetail.Columns(7).Visible = True
        dgwPosDetail.Columns(7).ReadOnly = True

        dgwPosDetail.Columns(8).HeaderText = "parent_itemuuid"
        dgwPosDetail.Columns(8).Width = 70
        dgwPosDetail.Columns(8).Visible = False


        dgwPosDetail.Columns(9).HeaderText = "locuuid"
        dgwPosDetail.Columns(9).Width = 70
        dgwPosDetail.Columns(9).Visible = False

        dgwPosDetail.Columns(10).HeaderText = "unituuid"
        dgwPosDetail.Columns(10).Width = 70
        dgwPosDetail.Columns(10).Visible = False


        dgwPosDetail.Columns(11).HeaderText = "Remark"
        dgwPosDetail.Columns(11).Width = 45
        dgwPosDetail.Columns(11).Visible = True
        dgwPosDetail.Columns(11).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgwPosDetail.Columns(12).HeaderText = "Option"
        dgwPosDetail.Columns(12).Width = 50
        dgwPosDetail.Columns(12).Visible = True
        dgwPosDetail.Columns(12).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgwPosDetail.Columns(13).HeaderText = "optionuuid"
        dgwPosDetail.Columns(13).Width = 80
        dgwPosDetail.Columns(13).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(13).ReadOnly = True
        dgwPosDetail.Columns(13).Visible = False

        dgwPosDetail.Columns(14).HeaderText = "serial"
        dgwPosDetail.Columns(14).Width = 60
        dgwPosDetail.Columns(14).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(14).ReadOnly = True
        dgwPosDetail.Columns(14).Visible = True

        dgwPosDetail.Columns(15).HeaderText = "voucher"
        dgwPosDetail.Columns(15).Width = 90
        dgwPosDetail.Columns(15).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(15).ReadOnly = True
        dgwPosDetail.Columns(15).Visible = False

        dgwPosDetail.Columns(16).HeaderText = "serialuuid"
        dgwPosDetail.Columns(16).Width = 90
        dgwPosDetail.Columns(16).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(16).ReadOnly = True
        dgwPosDetail.Columns(16).Visible = False

        dgwPosDetail.Columns(17).HeaderText = "serial_ctrl"
        dgwPosDetail.Columns(17).Width = 90
        dgwPosDetail.Columns(17).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(17).ReadOnly = True
        dgwPosDetail.Columns(17).Visible = False

        dgwPosDetail.Columns(18).HeaderText = "dtluuid"
        dgwPosDetail.Columns(18).Width = 90
        dgwPosDetail.Columns(18).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns(18).ReadOnly = True
        dgwPosDetail.Columns(18).Visible = False

        ' From column 19 onward, each column is renamed first, so the lines after it can address
        ' the column by name.
        dgwPosDetail.Columns(19).Name = "tax_type"
        dgwPosDetail.Columns("tax_type").HeaderText = "Tax Type"
        dgwPosDetail.Columns("tax_type").Width = 80
        dgwPosDetail.Columns("tax_type").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns("tax_type").ReadOnly = True

        dgwPosDetail.Columns(20).Name = "tax_amount"
        dgwPosDetail.Columns("tax_amount").HeaderText = "Tax"
        dgwPosDetail.Columns("tax_amount").Width = 50
        dgwPosDetail.Columns("tax_amount").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns("tax_amount").ReadOnly = True

        dgwPosDetail.Columns(21).Name = "adminuuid"
        dgwPosDetail.Columns("adminuuid").HeaderText = "adminuuid"
        dgwPosDetail.Columns("adminuuid").Width = 90
        dgwPosDetail.Columns("adminuuid").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns("adminuuid").ReadOnly = True
        dgwPosDetail.Columns("adminuuid").Visible = False

        dgwPosDetail.Columns(22).Name = "usercode"
        dgwPosDetail.Columns("usercode").HeaderText = "Serv By"
        dgwPosDetail.Columns("usercode").Width = 90
        dgwPosDetail.Columns("usercode").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns("usercode").ReadOnly = True
        dgwPosDetail.Columns("usercode").Visible = True

        dgwPosDetail.Columns(23).Name = "setid"
        dgwPosDetail.Columns("setid").HeaderText = "setid"
        dgwPosDetail.Columns("setid").Width = 90
        dgwPosDetail.Columns("setid").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns("setid").ReadOnly = True
        dgwPosDetail.Columns("setid").Visible = False

        dgwPosDetail.Columns(24).Name = "dtlitemcode"
        dgwPosDetail.Columns("dtlitemcode").HeaderText = "dtlitemcode"
        dgwPosDetail.Columns("dtlitemcode").Width = 90
        dgwPosDetail.Columns("dtlitemcode").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgwPosDetail.Columns("dtlitemcode").ReadOnly = True
        dgwPosDetail.Columns("dtlitemcode").Visible = False

        ' chk and complete_date were named when they were created, so no renaming is needed here.
        dgwPosDetail.Columns("chk").Width = 30
        dgwPosDetail.Columns("chk").ReadOnly = True
        dgwPosDetail.Columns("complete_date").Width = 130
        dgwPosDetail.Columns("complete_date").ReadOnly = True
    End Sub

    Public Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Ignores clicks while a load or bind is still in progress.
        If populatingReceipt = True Then Exit Sub

        ' Unbinding and clearing the columns lets the grid regenerate its columns from receiptDT
        ' when the timer rebinds it.
        gcReceipt.DataSource = Nothing
        gvReceipt.Columns.Clear()
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        SplashScreenManager.Default.SetWaitFormDescription("Populating Receipts...")

        ' The timer is started before the worker, so it is already polling when write_admin raises
        ' and lowers the flag.
        tPopulateReceipt.Enabled = True

        ' The thread only hands the work back to the UI thread through search_receipt's Invoke,
        ' while the wait form stays visible.
        Dim search_thread = New System.Threading.Thread(AddressOf search_receipt)
        search_thread.Start()
    End Sub
    ''' <summary>
    ''' When called from the worker thread, it re-invokes itself on the UI thread, because it reads
    ''' the pickers and writes form fields. Invoke blocks the worker until that UI-thread call
    ''' finishes. The UI-thread pass builds the SQL and then starts write_admin on a new thread.
    ''' </summary>
    Private Sub search_receipt()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf search_receipt))
        Else

            Dim groupby As String
            Dim selectField As String
            Dim str_where As String = ""
            Dim str_where_receipt As String = ""

            If c_uuid <> "" Then
                c_uuid = ""
                c_name = ""
            End If
            ' Most fields are wrapped in max because the joins to detail lines and payment history
            ' repeat each receipt row. The query groups by posuuid and transdate to return one row
            ' per receipt. duration is the number of minutes between the first and last
            ' payment-history insert. taxttl sums distri_tax over the joined rows.
            selectField = "'0' as no, max(pos.transno) as transno, CONVERT(nvarchar(50), pos.transdate, 20) As date, pos.posuuid, max(c.comname) as comname, max(c.customeruuid) as customeruuid, coalesce(max(pos_payment.amount),0) as amount, COALESCE(max(pos_payment.paidamount),'0.00') as pos_payment, max(ptype.payment_type) as payment_type, max(pos.personid) as openby, coalesce(max(pl.pos_layout_name), '') as tablename, max(pos.insertby) as insertby, COALESCE(max(c.custom_member_no),'') as custom_member_no, COALESCE(max(pos.void), 0) as void, max(pos_payment.otax_type) as otax_type, max(pos_payment.otax_amount) as otax_amount, max(pos_payment.s_charge_type) as s_charge_type, max(pos_payment.s_charge_amount) as s_charge_amount, CONVERT(nvarchar(50), max(pos.duedate), 20) As pickup_date, CONVERT(nvarchar(50), max(pos.warrantydate), 20) As warranty_date, CONVERT(nvarchar(50), max(pos.servicedate), 20) As service_date, max(pos.tableno) as tableno, CONVERT(nvarchar(50), max(pos.pickup_donedate), 20) As pickup_donedate, CONVERT(nvarchar(50), max(pos.service_donedate), 20) As service_donedate, CONVERT(nvarchar(50), max(pos.warranty_donedate), 20) As warranty_donedate, max(pos.voiddate) as voiddate, max(pos.refund) as refund, max(coalesce(pose.void_return,Null)) as void_return, max(pos.customerid) as pax, DATEDIFF(minute,min(pph.insertdate),max(pph.insertdate)) as duration, max(pos.status) as status, Max(pos_payment.paidamount) as tendered, max(void_reason) as void_reason, coalesce(max(post_date), '1900-01-01 00:00:00') as post_date, 0 AS discount, coalesce(max(pos_payment.tourism_tax_value), 0) as tourism_tax_value, coalesce(max(vd.next_serv_date), '1900-01-01 00:00:00') as next_serv_date, coalesce(sum(pdl.distri_tax), 0) as taxttl, coalesce(max(c.office_no), '') as office_no, coalesce(max(pager_no), 0) as pager_no, coalesce(max(terminal_no), 0) as terminal_no, max(pos.updatedate) as updatedate "
            ' The two clauses together form one parenthesized range: the "from" clause opens "(("
            ' and the "to" clause closes "))". The dates are written as "yyyy-MM-dd HH:mm:ss" in
            ' 24-hour time. For example: and ((pos.transdate>='… 00:00:00' and pos.transdate<='…
            ' 23:59:59')).
            If dtpReceiptFrom.Text <> "" Then
                str_where = str_where & " and ((pos.transdate>='" & dtpReceiptFrom.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'"
            End If
            If dtpReceiptto.Text <> "" Then
                str_where = str_where & " and pos.transdate<='" & dtpReceiptto.Value.ToString("yyyy-MM-dd HH:mm:ss") & "'))"
            End If
            str_where_receipt = ""

            ' Both are spliced into the command text as empty strings.
            Dim join_tbl As String = ""
            Dim where_receipt As String = ""
            groupby = " group by pos.posuuid, pos.transdate "
            Dim joinAdmin As String = ""
            ' With this permission, the inner join keeps only receipts whose personid matches the
            ' current admin.
            If WELSALIX3x.getPermission(WELSALIX3x.perm_limit_list_view_to_opened_by) = True Then
                joinAdmin = "inner join admin a on a.admin_id=pos.personid and a.admin_id='" & WELSALIX3x.currentAdminID & "'"
            End If
            ' The WHERE clause keeps only receipts that still owe money. For example, amount 100
            ' with 40 paid is listed, while amount 100 with 100 paid is not.
            receipt_cmd = "Select " & selectField & " From pos " & _
                          " Left Join pos_ext pose On pos.posuuid = pose.posuuid " & _
                          " Left Join customer c On pos.customeruuid = c.customeruuid " & _
                          " Left Join pos_payment On pos.posuuid = pos_payment.posuuid " & _
                          " Left Join pos_payment_type ptype On pos_payment.payment_type = ptype.payment_type_id " & _
                          " Left Join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_type = 'tbl' " & _
                          " Left Join posdetail pdl On pos.posuuid = pdl.posuuid " & _
                          " Left Join pos_payment_hist pph on pph.posuuid = pos.posuuid " & _
                          " Left Join vehicle_doc vd on vd.refuuid = pos.posuuid " & _
                          join_tbl & _
                          where_receipt & _
                          joinAdmin & _
                          " Where pos.companyid='" & WELSALIX3x.companyid & "' " & _
                          " and (void is null or void != '1') and pos_payment.amount > 0 and pos_payment.amount > pos_payment.paidamount" & _
                          " AND pos.branchuuid='" & WELSALIX3x.currentBranchUUID & "'" & _
                          str_where_receipt & _
                          str_where & _
                          groupby & _
                          " order by pos.transdate desc"

            ' The text returned by t_my_select replaces the command before write_admin runs it.
            receipt_cmd = ixlavel.tsql_mysql.t_my_select(receipt_cmd)

            If str_where <> "" Then
                strWherePublic = str_where
            End If

            If str_where_receipt <> "" Then
                strWhereReceiptPublic = str_where_receipt
            End If

            If groupby <> "" Then
                consigngroupbyPublic = groupby
            End If

            ' Started last, so receipt_cmd is complete before write_admin reads it.
            Dim admin As New System.Threading.Thread(AddressOf write_admin)
            admin.Start()
        End If

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Clears the public customer id before searching.
        c_uuid = ""
        btnSearch.PerformClick()

        dtpReceiptto.Value = Now.ToString("dd MMM yyyy 23:59")
        ' The literal "01" in the format fixes the day, so the range becomes the first of the
        ' current month at 00:00 through today at 23:59.
        dtpReceiptFrom.Value = Date.Now.ToString("01 MMM yyyy 00:00")

    End Sub

    Private Sub cboReportDay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboReportDay.SelectedIndexChanged
        ' Turns the configured day-start time into a 24-hour hour. For example, 6 PM becomes 18,
        ' while 12 PM stays 12. hr and min stay strings, and VB converts them to numbers in the
        ' comparisons and TimeSpan calls below.
        Dim hr As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim min As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
        If WELSALIXAdmin3x.varDayStartAMPM = "PM" And Not hr = "12" Then
            hr = (Val(hr) + 12).ToString
        End If
        Dim timeAbs As New System.DateTime
        timeAbs = System.DateTime.Today
        Dim duration As System.TimeSpan

        If cboReportDay.Text = "Today" Then
            dtpReceiptFrom.Value = DateTime.Now.ToString("dd MMM yyyy 00:00:00")
            dtpReceiptto.Value = DateTime.Now.ToString("dd MMM yyyy 23:59:59")
            ' With a forced day start, the range ends at the next day-start boundary and starts
            ' varDayStartDuration hours earlier. For example, with a start of 06:00, a 24-hour
            ' duration and the time now 10:00, the base moves to tomorrow, giving today 06:00 to
            ' tomorrow 06:00. At 04:00 the base stays today, giving yesterday 06:00 to today
            ' 06:00.
            If WELSALIXAdmin3x.varForceDayStart Then
                If DateTime.Now.Hour > hr Or (DateTime.Now.Hour = hr And DateTime.Now.Minute > min) Then
                    duration = New TimeSpan(24, 0, 0)
                    timeAbs = timeAbs.Add(duration)
                End If

                duration = New TimeSpan(hr, min, 0)
                Dim startTime As System.DateTime = timeAbs.Add(duration)

                duration = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0) ' a day lasts how many hours
                timeAbs = startTime.Subtract(duration)
                dtpReceiptFrom.Value = timeAbs.ToString("dd MMM yyyy HH:mm")
                dtpReceiptto.Value = startTime.ToString("dd MMM yyyy HH:mm")
            End If

        ElseIf cboReportDay.Text = "Yesterday" Then
            duration = New TimeSpan(24, 0, 0)
            timeAbs = timeAbs.Subtract(duration)
            dtpReceiptFrom.Value = timeAbs.ToString("dd MMM yyyy 00:00:00")
            dtpReceiptto.Value = timeAbs.ToString("dd MMM yyyy 23:59:59")
            ' Same boundary logic as Today, but the base starts one day back. For example, with a
            ' start of 06:00 and the time now 10:00, the base returns to today, giving yesterday
            ' 06:00 to today 06:00.
            If WELSALIXAdmin3x.varForceDayStart Then
                If DateTime.Now.Hour > hr Or (DateTime.Now.Hour = hr And DateTime.Now.Minute > min) Then
                    duration = New TimeSpan(24, 0, 0)
                    timeAbs = timeAbs.Add(duration)
                End If

                duration = New TimeSpan(hr, min, 0)
                Dim startTime As System.DateTime = timeAbs.Add(duration)

                duration = New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0) ' a day lasts how many hours
                timeAbs = startTime.Subtract(duration)
                dtpReceiptFrom.Value = timeAbs.ToString("dd MMM yyyy HH:mm")
                dtpReceiptto.Value = startTime.ToString("dd MMM yyyy HH:mm")
            End If

        ElseIf cboReportDay.Text = "Custom" Then
        Else
            Dim dt_s As String = dtpReceiptFrom.Value.ToString("dd MMM yyyy HH:mm")
            Dim dt_e As String = dtpReceiptto.Value.ToString("dd MMM yyyy HH:mm")
            ' For any other entry, the text before the first "-" is read as an hour. Both pickers
            ' keep their date part, which is the first 12 characters of "dd MMM yyyy HH:mm" when
            ' month abbreviations have three letters. They are then set to that hour from :00 to
            ' :59. For example, "9-10" gives 09:00 to 09:59.
            Dim timeRange As String() = cboReportDay.Text.Split("-")
            dtpReceiptFrom.Value = dt_s.Substring(0, 12) & timeRange(0).PadLeft(2, "0") & ":00"
            dtpReceiptto.Value = dt_e.Substring(0, 12) & timeRange(0).PadLeft(2, "0") & ":59"
        End If

    End Sub

    Private Sub btnShowDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDetail.Click

        ' Only the first selected receipt is shown. showDetail fills the grid first because every
        ' total below is computed from its rows.
        If gvReceipt.SelectedRowsCount > 0 Then
            showDetail(gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("posuuid"))
            txtSrvc.Text = ""
            txtSrvcAmt.Text = ""

            Dim sql As String
            Dim posuuid As String
            posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(0))("posuuid")
            Dim cmd As SqlClient.SqlCommand
            cmd = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select c.comname, p.posuuid, p.personid, pay.paidamount, pay.amount,p.tableno, pay.discount" & _
                               ", pay.otax_type, pay.otax_amount,pay.s_charge_type, pay.s_charge_amount, pay.cc_no, pay.card_type, pay.bank_name, pay.check_no" & _
                               ", convert(nvarchar(50), pay.cc_expiration, 20) as cheque_cc_date From pos p" & _
                               " Left Join customer c On p.customeruuid = c.customeruuid" & _
                               " Left Join pos_payment pay On p.posuuid = pay.posuuid where p.posuuid=@posuuid"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@posuuid", posuuid)


            Dim dr As SqlClient.SqlDataReader
            dr = cmd.ExecuteReader
            ' The first row is read without checking the result. If nothing is found, the reads
            ' below throw into the empty Catch and the fields stay blank.
            dr.Read()
            Dim total_tendered As Double = 0.0
            Dim total_amount As Double = 0.0
            Dim otax_type As String = ""
            Try
                ' For a receipt paid with several methods, the tendered box stays empty, which
                ' later makes the change 0.00.
                If runningReceipt3x.getPaymenttype(posuuid) = "Multi" Then
                    txtTendered.Text = ""
                Else
                    txtTendered.Text = dr("paidamount").ToString
                End If
                total_amount = Val(dr("amount").ToString)
                txtExtraDisc.Text = dr("discount").ToString
                otax_type = dr("otax_type").ToString
                ' Percentage tax types are shown with a "%" suffix and amount types as plain
                ' numbers. A zero or missing value shows as "0%" or "0".
                If otax_type = "Percentage" Or otax_type = "Inclusive Percent" Then
                    If Val(dr("otax_amount")) > 0.0 Then
                        txtTaxAmt.Text = dr("otax_amount") & "%"
                    Else
                        txtTaxAmt.Text = "0%"
                    End If
                ElseIf otax_type = "Amount" Or otax_type = "Inclusive Amount" Then
                    If Val(dr("otax_amount")) > 0.0 Then
                        txtTaxAmt.Text = dr("otax_amount")
                    Else
                        txtTaxAmt.Text = "0"
                    End If
                End If
                total_tendered = Val(dr("paidamount").ToString)
                Dim codecoln As String = ""
                If Not dr("cc_no").ToString = "" Then
                    codecoln = codecoln & "Card No.: " & dr("cc_no").ToString & vbNewLine
                End If
                If Not dr("card_type").ToString = "" Then
                    codecoln = codecoln & "Card Type: " & dr("card_type").ToString & vbNewLine
                End If
                If Not dr("check_no").ToString = "" Then
                    codecoln = codecoln & "Check No.: " & dr("check_no").ToString & vbNewLine
                End If
                If Not dr("bank_name").ToString = "" Then
                    codecoln = codecoln & "Bank Name: " & dr("bank_name").ToString & vbNewLine
                End If
                Dim ch As Date = CType(dr("cheque_cc_date").ToString, Date)
                If ch.Year > "2012" Then
                    codecoln = codecoln & "Date: " & ch.ToString("yyyy-mm-dd") & vbNewLine
                End If
            Catch ex As Exception
            End Try
            Dim sr_value As String = ""
            Try

                ' Service charge is displayed the same way. sr_value keeps the raw type so the tax
                ' calculation knows how to read txtSrvcAmt.
                If dr("s_charge_type").ToString = "Percentage" Then
                    If Val(dr("s_charge_amount")) > 0.0 Then
                        txtSrvcAmt.Text = dr("s_charge_amount") & "%"
                    Else
                        txtSrvcAmt.Text = "0%"
                    End If
                ElseIf dr("s_charge_type").ToString = "Amount" Then
                    If Val(dr("s_charge_amount")) > 0.0 Then
                        txtSrvcAmt.Text = dr("s_charge_amount")
                    Else
                        txtSrvcAmt.Text = "0"
                    End If
                End If
                sr_value = dr("s_charge_type").ToString
            Catch ex As Exception
            End Try

            dr.Close()
            cmd.Connection.Close()

            Dim i As Integer = 0
            Dim tAmt As Double
            For i = 0 To Me.dgwPosDetail.RowCount - 1
                tAmt = (Val(Me.dgwPosDetail(2, i).Value.ToString) * Val(Me.dgwPosDetail(3, i).Value.ToString)) * (Val(Me.dgwPosDetail(7, i).Value.ToString) / 100) + Val(tAmt)
            Next

            Dim ttlsrvcPercent As Double = 0.0
            Dim ttlsrvcAmount As Double = 0.0
            ' A VB array declared as a(n) has n+1 elements, so counting from −1 gives the right
            ' upper bound. For example, 3 numbered lines give ttlItem 2 and three elements. With
            ' no numbered lines, the clamp to 0 still leaves one empty element.
            Dim ttlItem As Integer = -1
            For i = 0 To dgwPosDetail.RowCount - 1
                If dgwPosDetail.Item("no", i).Value.ToString <> "" Then
                    ttlItem = ttlItem + 1
                End If
            Next
            If ttlItem < 0 Then
                ttlItem = 0
            End If
            Dim itemList(ttlItem) As ixlavel.clsTax.itemdetail
            Dim itemIndex As Integer = 0

            For i = 0 To dgwPosDetail.RowCount - 1


                ' Only numbered lines enter the tax calculation. The unit price is reduced by the
                ' line's discount percent, so price 10 with 20% becomes 8. The tax is passed as
                ' the display text from the Tax column, and the Amount cell is rewritten with the
                ' tax-inclusive subtotal.
                If dgwPosDetail.Item("no", i).Value.ToString <> "" Then
                    Dim unit As Double = Val(dgwPosDetail.Item("price", i).Value.ToString)
                    itemList(itemIndex).unitPrice = unit - (unit * Val(dgwPosDetail.Item("%", i).Value) / 100)
                    itemList(itemIndex).tax = dgwPosDetail.Item("tax_amount", i).Value.ToString
                    itemList(itemIndex).qty = Val(dgwPosDetail.Item("qty", i).Value.ToString)
                    itemList(itemIndex).discount_percentage = Val(dgwPosDetail.Item("%", i).Value)

                    Dim amount As Double = 0.0
                    'apply tax before adjust totals
                    amount = tax_cls.getItemSubTotal_withTax_andDiscount(itemList(itemIndex).tax, unit, itemList(itemIndex).qty, itemList(itemIndex).discount_percentage)
                    dgwPosDetail.Item("amount", i).Value = amount.ToString("0.00")
                    itemIndex = itemIndex + 1
                End If
            Next


            Dim grandTotal As Double

            ' A grand total of zero or less is shown as 0.
            grandTotal = tax_cls.getGrandTotalBeforeExtraDiscount(itemList)
            txtGrandTotal.Text = grandTotal.ToString("0.00")
            If Val(txtGrandTotal.Text) <= 0 Then
                txtGrandTotal.Text = 0
            End If

            Dim dt_vouch As New DataTable
            ' The voucher total is computed against the grand total and written to the coupon box
            ' as two decimals.
            txtTtlCoupon.Text = pos_cls.loadOfflineVoucher(dt_vouch, posuuid, CDbl(txtGrandTotal.Text)).ToString("0.00")
            Dim tSrvc As Double = 0.0
            txtRoundUp.Text = "0.00"
            Dim tax As Double = 0.0
            Dim svcExclude As Double = 0.0
            Dim ttlCoupon As Double = Val(txtTtlCoupon.Text)

            ' Caps the coupon so that extra discount plus coupon does not exceed the grand total.
            ' For example, a grand total of 50, a discount of 10 and a coupon of 45 give a coupon
            ' of 40.
            If Val(txtExtraDisc.Text) + ttlCoupon > grandTotal And ttlCoupon > 0 Then
                ttlCoupon = grandTotal - Val(txtExtraDisc.Text)
            End If

            ' The combined extra discount and coupon is passed to both calculations. The first
            ' gives the before-tax value including service charge, and the second gives the tax on
            ' it using the admin tax setting.
            svcExclude = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemList, tax_cls.getTotalItem(itemList), _
                                                             Val(txtExtraDisc.Text) + ttlCoupon, tSrvc, txtSrvcAmt.Text, sr_value)
            txtBeforeTax.Text = svcExclude.ToString("0.00")
            tax = tax_cls.getTotalValueTaxed(itemList, tax_cls.getTotalItem(itemList), Val(txtExtraDisc.Text) + ttlCoupon, tSrvc, Convert.ToDouble(WELSALIXAdmin3x.varTaxAmount))
            txtTax.Text = tax.ToString("0.00")

            If tSrvc < 0 Then
                txtSrvc.Text = "0.00"
            Else
                txtSrvc.Text = tSrvc.ToString("0.00")
            End If

            ' Shows the effective tax rate, tax divided by the before-tax value. For example, 6 on
            ' 100 shows "6.00%". When the before-tax value is 0, the code divides by 1 to avoid a
            ' division by zero.
            If svcExclude = 0 Then
                txtTaxAmt.Text = ((tax / 1) * 100).ToString("0.00") & "%"
            Else
                txtTaxAmt.Text = ((tax / svcExclude) * 100).ToString("0.00") & "%"
            End If
            ' The payable total is the before-tax value plus tax, passed through roundup with
            ' 0.05.
            txtRoundUp.Text = roundup(svcExclude + tax, 0.05).ToString("0.00")

            ' A payable total of zero or less also resets the roundUp value held by
            ' frmPOS25x.posReceipt.
            If CDbl(txtRoundUp.Text) <= 0 Then
                frmPOS25x.posReceipt.roundUp = 0
            End If

            txtpaidhistory.Text = runningReceipt3x.getTotalPaymentHistory(posuuid)

            ' Change is the tendered amount minus the rounded total, and is never shown below
            ' zero. For example, 50 tendered on 45.35 gives 4.65.
            Dim changeAmount As Decimal = Val(txtTendered.Text) - Val(txtRoundUp.Text)

            If changeAmount < 0 Then
                txtChange.Text = "0.00"
            Else
                txtChange.Text = changeAmount.ToString("0.00")
            End If
        End If
    End Sub

    Private Sub btnBulkPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBulkPay.Click
        ' No bulk payment is allowed while the expired flag is set.
        If (expired) Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        Dim posuuid As String = ""
        If Me.gvReceipt.SelectedRowsCount > 0 Then
            ' Walks the selection backwards, so the comma-separated ids are listed in reverse
            ' selection order.
            For ii As Integer = Me.gvReceipt.SelectedRowsCount - 1 To 0 Step -1
                If posuuid = "" Then
                    posuuid = gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(ii))("posuuid")
                Else
                    posuuid = posuuid & "," & gvReceipt.GetDataRow(gvReceipt.GetSelectedRows()(ii))("posuuid")
                End If
            Next
        End If
        ' A single selected id has no comma, so fewer than two receipts are rejected.
        If posuuid = "" Then
            MsgBox("No receipt selected")
            Exit Sub
        ElseIf Not posuuid.Contains(",") Then
            MsgBox("Please select at least 2 receipts")
            Exit Sub
        End If
        ' The ids reach the bulk payment form through its shared field before it opens modally.
        ' The search afterwards refreshes the list, and fully paid receipts drop out because of
        ' the open-balance filter.
        frmBulkPayment.selectedBulkPayposuuid = posuuid
        frmBulkPayment.ShowDialog()
        btnSearch.PerformClick()
    End Sub

    Private Sub tPopulateReceipt_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tPopulateReceipt.Tick
        ' Keeps polling until write_admin has finished filling receiptDT.
        If populatingReceipt = True Then Exit Sub
        DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
        tPopulateReceipt.Enabled = False
        ' Setting the flag during binding makes btnSearch_Click ignore clicks until the layout is
        ' applied.
        populatingReceipt = True
        gcReceipt.DataSource = receiptDT
        gcReceipt.RefreshDataSource()
        gvReceipt.RefreshData()
        gvReceipt.OptionsView.ShowAutoFilterRow = True
        Call layoutReceiptGV()
        populatingReceipt = False
        ' Widens the row indicator so 4- and 5-digit row numbers from
        ' gvReceipt_CustomDrawRowIndicator fit. For example, 1,500 rows give width 45.
        If gvReceipt.RowCount >= 10000 Then
            gvReceipt.IndicatorWidth = 65
        ElseIf gvReceipt.RowCount >= 1000 Then
            gvReceipt.IndicatorWidth = 45
        End If
        populatingReceipt = False

    End Sub

    ''' <summary>
    ''' Hides every bound column, shows only a chosen set with captions, and attaches a lookup that
    ''' shows usernames for the admin ids in openby and insertby. It must run after binding, because
    ''' the columns are created when receiptDT is attached.
    ''' </summary>
    Private Sub layoutReceiptGV()

        Dim sql As String = "Select admin_id, username from admin;"
        Dim data As New DataTable
        Dim adp As SqlClient.SqlDataAdapter
        adp = getAdp(sql)
        adp.Fill(data)
        data.TableName = "admin"

        Dim itemlookupedit = New RepositoryItemLookUpEdit()
        itemlookupedit.DataSource = data
        itemlookupedit.DisplayMember = "username"
        itemlookupedit.ValueMember = "admin_id"
        itemlookupedit.PopulateColumns()
        itemlookupedit.NullText = ""
        ' Only the username column appears in the lookup popup. admin_id stays the stored value.
        For Each col As LookUpColumnInfo In itemlookupedit.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "username"
                    col.Visible = True
                    col.Caption = "Admin"
                Case "admin_id"
                    col.Visible = False
            End Select
        Next
        itemlookupedit.PopupWidth = 300
        gcReceipt.RepositoryItems.Add(itemlookupedit)

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvReceipt.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "transno"
                    col.Caption = "Trans-No"
                    col.Visible = True
                Case "date"
                    col.Caption = "Date"
                    col.Visible = True
                Case "comname"
                    col.Caption = "Contact"
                    col.Visible = True
                Case "amount"
                    col.Caption = "Amount"
                    col.Visible = True
                Case "pos_payment"
                    col.Caption = "Paid"
                    col.Visible = True
                Case "payment_type"
                    col.Caption = "Type"
                    col.Visible = True
                Case "openby"
                    col.Caption = "Opened By"
                    col.Visible = True
                    col.ColumnEdit = itemlookupedit
                Case "tablename"
                    col.Caption = "Table Name"
                    col.Visible = True
                Case "insertby"
                    col.Caption = "Insert By"
                    col.Visible = True
                    col.ColumnEdit = itemlookupedit
                Case "otax_amount"
                    col.Caption = "Tax"
                    col.Visible = True
                Case "s_charge_amount"
                    col.Caption = "Srvc"
                    col.Visible = True
                Case "status"
                    col.Caption = "Status"
                    col.Visible = True
            End Select
        Next
    End Sub

    'receipt gv
    Private Sub gvReceipt_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvReceipt.CustomDrawRowIndicator
        ' Negative handles are not data rows and keep their default text. Data rows show a 1-based
        ' number, so handle 0 displays "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = CType(e.RowHandle + 1, String)
        End If
    End Sub

    Private Sub gvReceipt_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvReceipt.CustomDrawCell

        Dim grid As GridView = DirectCast(sender, GridView)
        If e.RowHandle >= 0 Then

            ' Cases are chosen by caption, so they take effect only on columns whose caption
            ' matches.
            Select Case e.Column.Caption
                Case "Refund"
                    Dim str_refund As String = grid.GetRowCellDisplayText(e.RowHandle, grid.Columns("refund"))
                    If str_refund = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "void"
                    Dim str_void As String = grid.GetRowCellDisplayText(e.RowHandle, grid.Columns("void"))
                    If str_void = "1" Then
                        e.DisplayText = "Yes"
                    Else
                        e.DisplayText = "No"
                    End If
                Case "Return Item"
                    Dim str_void As String = ""
                    If Not IsDBNull(grid.GetRowCellDisplayText(e.RowHandle, grid.Columns("void_return"))) Then
                        str_void = grid.GetRowCellDisplayText(e.RowHandle, grid.Columns("void_return"))
                    End If

                    ' "1" shows Yes, an empty value keeps the default display, and anything else
                    ' shows No.
                    If str_void = "1" Then
                        e.DisplayText = "Yes"
                    ElseIf str_void = "" Then

                    Else
                        e.DisplayText = "No"
                    End If
                Case "Tax"
                    Dim str_tax_type As String = grid.GetRowCellDisplayText(e.RowHandle, grid.Columns("otax_type"))
                    ' Percentage tax types get a "%" suffix. Amount types keep the raw value.
                    If str_tax_type = "Percentage" Or str_tax_type = "Inclusive Percent" Then
                        e.DisplayText = e.CellValue & "%"
                    End If
                Case "Srvc"
                    Dim sv_type As String = grid.GetRowCellDisplayText(e.RowHandle, grid.Columns("s_charge_type"))
                    If sv_type = "Percentage" Then
                        e.DisplayText = e.CellValue & "%"
                    End If
                Case "Discount"
                    ' Runs a query on every draw of this cell. It shows the sum of the line
                    ' discounts plus the receipt's bill discount, cast to two decimals.
                    If Not IsDBNull(e.CellValue) Then
                        'try to get discount which is bill disc and item disc
                        Dim posuuid As String = grid.GetRowCellDisplayText(e.RowHandle, grid.Columns("posuuid"))
                        Dim cmd As SqlClient.SqlCommand = getCmd()
                        cmd.Connection.Open()
                        cmd.CommandText = "Select Cast((sum(pd.discount) + max(pp.discount)) AS DEC(12, 2)) AS discount " & _
                            " From pos " & _
                            " Left Join posdetail pd On pos.posuuid = pd.posuuid " & _
                            " Left Join pos_payment pp On pos.posuuid = pp.posuuid " & _
                            " Where pos.posuuid = @posuuid " & _
                            " GROUP BY pos.posuuid;"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))

                        e.DisplayText = cmd.ExecuteScalar.ToString()
                        cmd.Connection.Close()
                    End If
            End Select

        End If
    End Sub


End Class
