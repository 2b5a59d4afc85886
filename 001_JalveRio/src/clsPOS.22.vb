' Supports the point-of-sale screen with queue-number issuing, receipt-number correction, a
' discount-limit lookup, option-set comparison between grid rows, and checks on compulsory fields
' before a sale is saved. insertIntoQueue_Number works on the configurable qnumber counters: it
' reads one counter row, increments it, writes it back, logs a history row tied to the transaction
' and then sends the ticket to the cloud through clsQueue. insertIntoQueue is a simpler queue that
' relies on getNextQueueNumber to choose the next id within the current business day.
' checkReceiptNo and checkCompulsoryField_tbl read shared settings from WELSALIXAdmin3x and may
' open modal dialogs, so they must run on the UI thread.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

Imports DevExpress.XtraGrid.Views.Base

Imports DevExpress.XtraEditors.Controls
Imports ixlavel
Imports System.Drawing.Printing
Imports System.Drawing

Partial Public Class clsPOS

#Region "functions to insert into queue table3x"

    ''' <summary>
    ''' Issues the next number for counter qnoid and returns it as plain digits, without the prefix
    ''' or format. It returns Nothing, with no history row and no prompt, when qnoid matches no
    ''' qnumber row.
    ''' </summary>
    Public Function insertIntoQueue_Number(posuuid As String, qnoid As Integer) As String

        Dim layout As String
        Dim collect_phone As Integer
        Dim prefix As String
        Dim btntext As String
        Dim qnouuid As String
        Dim estimate_serve_time As String
        ' The COALESCE defaults turn NULLs into '' or 0 so the values can be assigned straight
        ' into typed locals below. The format column defaults to '0000', which pads the number to
        ' four digits.
        Dim sql As String = "SELECT qnoid, sort_order, " _
                & " COALESCE(prefix,'') as prefix," _
                & " startno,  COALESCE(format,'0000') as format, " _
                & " COALESCE(layout,'') as layout, companyid," _
                & " btntext, COALESCE(currentno,0) as currentno," _
                & " currentno_format, COALESCE(servingno,0) as servingno, servingno_format," _
                & " serving_datetime," _
                & " COALESCE(font_size,20) as font_size," _
                & " coalesce(collect_phone, 0) as collect_phone," _
                & " coalesce(send_sms, 0) as send_sms," _
                & " coalesce(qnouuid, '') as qnouuid," _
                & " coalesce(estimate_serve_time, 0) as estimate_serve_time" _
                & " FROM qnumber where qnoid = " & qnoid
        Dim cmd As SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = sql
        Dim rd As SqlDataReader = cmd.ExecuteReader
        If rd.Read = False Then
            rd.Close()
            cmd.Connection.Close()
            Return Nothing
        End If
        prefix = rd.Item("prefix")
        Dim currentno As Integer = rd.Item("currentno")
        ' The number pattern comes from the format column, not from currentno_format. For example,
        ' format '0000' with stored currentno 41 gives 42, which is written as "0042".
        Dim currentno_format As String = rd.Item("format")
        Dim servingno As Integer = rd.Item("servingno")
        layout = rd.Item("layout")
        collect_phone = rd.Item("collect_phone")
        Dim send_sms As Integer = rd.Item("send_sms")
        btntext = rd.Item("btntext")
        qnouuid = rd.Item("qnouuid")
        estimate_serve_time = rd.Item("estimate_serve_time")
        currentno += 1
        ' The reader must be closed before the same command runs the UPDATE and INSERT, because
        ' the connection cannot run another command while a reader is open on it.
        rd.Close()

        Dim currentno_format_str As String = currentno.ToString(currentno_format)
        sql = "UPDATE qnumber set currentno = " & currentno & ", currentno_format = '" & currentno_format_str & "' where qnoid = " & qnoid
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        'insert into historical database as well
        Dim qno_hist_uuid As String = System.Guid.NewGuid.ToString
        ' The new qno_hist_uuid is also passed to pushToCloud, which ties the cloud record to this
        ' history row. posuuid is stored as transuuid.
        sql = "insert into qnumber_hist (qnoid, qno, qno_format, prefix, companyid, qno_hist_uuid, qnouuid, transuuid) values ('" & qnoid & "','" & CStr(currentno) & "','" & currentno_format_str & "',@prefix,@companyid, '" & qno_hist_uuid & "', @qnouuid,@transuuid)"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@prefix", If(prefix, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@qnouuid", If(qnouuid, ""))
        cmd.Parameters.AddWithValue("@transuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        Dim remark As String = ""
        ' The phone-number dialog opens only after the connection is closed, so no database
        ' connection is held while the user types. The text entered becomes the remark sent to the
        ' cloud.
        If collect_phone = 1 Then
            frmInput.ShowDialog()
            remark = frmInput.inputText
        End If

        'check for estimate serving time
        Dim estimate_min As Integer = 0
        ' The wait is the count of numbers still ahead (currentno minus servingno) multiplied by
        ' the minutes per number. For example, 15 - 10 = 5 at 2.5 gives 12.5, and CInt rounds half
        ' to even, so the result is 12 minutes.
        If CDbl(estimate_serve_time) > 0 And currentno - servingno > 0 Then
            estimate_min = CInt((currentno - servingno) * CDbl(estimate_serve_time))
        End If

        Dim ts As TimeSpan
        ' With no estimate, or nobody ahead, the expected serving time is simply now.
        Dim serving_datetime As DateTime = Date.Now
        If estimate_min > 0 Then
            ts = New TimeSpan(0, estimate_min, 0)
            serving_datetime = serving_datetime.Add(ts)
        End If

        Dim was_push As String = ""

        ' Any failure of the cloud push is ignored. The number is already saved locally, so the
        ' caller still receives it.
        Try
            Dim myIJ As New clsQueue
            was_push = myIJ.pushToCloud(qno_hist_uuid, currentno_format_str, qnoid, remark, btntext, qnouuid, serving_datetime)
        Catch ex As Exception

        End Try

        Return CStr(currentno)
    End Function

    ''' <summary>
    ''' Adds a row to queue_manager with an id from getNextQueueNumber, counter name '0', displayed
    ''' '0' and offline '1'. The Integer id is returned through the String return type.
    ''' </summary>
    Public Function insertIntoQueue(posuuid As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim guuid As System.Guid = Guid.NewGuid
        Dim queuemnguuid As String = guuid.ToString
        ' The id is worked out while this connection is already open, and the INSERT follows
        ' immediately, so the row gets the number just computed.
        Dim queue_number As Integer = getNextQueueNumber()
        cmd.CommandText = "insert into queue_manager(queue_manager_id, queuemnguuid, companyid, posuuid, countername, created_on," _
                          & " displayed, offline) values('" & queue_number & "', '" _
                          & queuemnguuid & "', @companyid, @posuuid, '0', '" _
                          & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '0', '1');"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return queue_number
    End Function

    ''' <summary>
    ''' Returns one more than the highest queue_manager_id found, or 1 when no row matches. When
    ''' varResetQNo is set, only rows inside the current business-day window are searched.
    ''' </summary>
    Public Function getNextQueueNumber() As Integer
        Dim tblQueue As New DataTable
        Dim adp As SqlDataAdapter
        Dim next_q_no As Integer = 1

        Dim sql As String
        Dim wherevalue As String = ""

        Dim start_date_str As String = ""
        Dim end_date_str As String = ""

        Dim start_date_1 As Date = Date.Today

        ' With a forced day start, the business day ends at the configured time and began
        ' varDayStartDuration hours earlier. A PM hour other than 12 is converted to 24-hour form,
        ' so 6 PM becomes 18.
        If WELSALIXAdmin3x.varForceDayStart = True Then
            Dim extra_hours As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
            Dim extra_mins As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
            If WELSALIXAdmin3x.varDayStartAMPM = "PM" And extra_hours <> "12" Then
                extra_hours = (Val(extra_hours) + 12).ToString
            End If
            ' Once the end time has passed today, the window moves to tomorrow. For example, with
            ' an 18:00 end and a 24-hour duration, at 19:30 the window runs from today 18:00 to
            ' tomorrow 18:00, while at 17:00 it runs from yesterday 18:00 to today 18:00.
            If Date.Now.Hour > CDbl(extra_hours) Or (Date.Now.Hour = CDbl(extra_hours) And Date.Now.Minute > CDbl(extra_mins)) Then
                Dim ts As New TimeSpan(24, 0, 0)
                start_date_1 = start_date_1.Add(ts)
            End If
            ' The hour and minute strings are converted implicitly to Integer for the TimeSpan
            ' constructor.
            Dim ts2 As New TimeSpan(extra_hours, extra_mins, 0)
            Dim new_end_date_1 As Date = start_date_1.Add(ts2)
            Dim ts_duration As New TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
            Dim new_start_date_1 As Date = new_end_date_1.Subtract(ts_duration)
            start_date_str = new_start_date_1.ToString("yyyy-MM-dd HH:mm:00")
            end_date_str = new_end_date_1.ToString("yyyy-MM-dd HH:mm:00")
        Else
            ' Without a forced start, the window is the calendar day up to 23:59:59.
            start_date_str = start_date_1.ToString("yyyy-MM-dd") & " 00:00:00"
            end_date_str = start_date_1.ToString("yyyy-MM-dd") & " 23:59:59"
        End If

        ' When varResetQNo is off there is no WHERE clause, so numbering continues from the
        ' highest id ever stored.
        If WELSALIXAdmin3x.varResetQNo = True Then
            wherevalue = " where created_on >= '" & start_date_str & "' and created_on <= '" & end_date_str & "' "
        End If
        sql = "select top(1) queue_manager_id from queue_manager " & wherevalue & " order by queue_manager_id desc"
        ' The T-SQL text is passed through tsql_mysql.t_my_select before it is run.
        sql = tsql_mysql.t_my_select(sql)
        adp = getAdp(sql)
        adp.Fill(tblQueue)
        If tblQueue.Rows.Count > 0 Then
            next_q_no = tblQueue.Rows(0).Item("queue_manager_id") + 1
        End If
        ' If the result is below varStartQNoFrom, the start value is added to it rather than used
        ' in its place. With a start of 100 and no rows, 1 becomes 101; after that, 102 is already
        ' above 100 and stays unchanged.
        If Val(WELSALIXAdmin3x.varStartQNoFrom) > 0 And next_q_no < Val(WELSALIXAdmin3x.varStartQNoFrom) Then
            next_q_no += Val(WELSALIXAdmin3x.varStartQNoFrom)
        End If
        Return next_q_no
    End Function


    ''' <summary>
    ''' Looks up the discount limit for this admin in the current company. A missing row gives
    ''' Nothing, which converts to 0; a NULL value makes the conversion throw, and the catch also
    ''' returns 0.
    ''' </summary>
    Public Function getAdminMaxAllowedGiveDisc(adminuuid As String) As Decimal

        Dim sql As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        sql = ""
        sql = "select allow_max_give_disc from admin where adminuuid = @adminuuid and company_id = @companyid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@adminuuid", If(adminuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        Try
            getAdminMaxAllowedGiveDisc = cmd.ExecuteScalar
        Catch ex As Exception
            getAdminMaxAllowedGiveDisc = 0
        End Try
        cmd.Connection.Close()

    End Function

    ''' <summary>
    ''' Returns True when the two grid rows, given by row handle, carry the same set of option
    ''' uuids, which are stored as one string separated by '|~|'. For example, "a|~|b" and "b|~|a"
    ''' both hold two entries and each is found, so the result is True; two empty values give two
    ''' empty lists and also return True.
    ''' </summary>
    Public Function compareSetOptions(oldSetPosition As Integer, newSetPosition As Integer) As Boolean

        Dim newSetList As List(Of String)
        Dim oldSetList As List(Of String)

        Dim oldSet = frmPOS25x.gvPOS.GetDataRow(oldSetPosition).Item("optionuuid")
        Dim newSet = frmPOS25x.gvPOS.GetDataRow(newSetPosition).Item("optionuuid")

        oldSetList = New List(Of String)
        If oldSet.ToString.Contains("|~|") Then
            oldSetList = Split(oldSet, "|~|").ToList
        ElseIf String.IsNullOrEmpty(oldSet) = False Then
            oldSetList.Add(oldSet.ToString)
        End If

        newSetList = New List(Of String)
        If newSet.ToString.Contains("|~|") Then
            newSetList = Split(newSet, "|~|").ToList
        ElseIf String.IsNullOrEmpty(newSet) = False Then
            newSetList.Add(newSet.ToString)
        End If
        Dim setCheck As New List(Of Boolean)

        If oldSetList.Count = newSetList.Count Then
            For Each i In newSetList
                ' Each new entry is looked up as a substring of the old raw string, not as an item
                ' of oldSetList.
                If oldSet.Contains(i) Then
                    setCheck.Add(True)
                Else
                    setCheck.Add(False)
                End If
            Next

            ' A single missing entry makes the sets unequal.
            If setCheck.Contains(False) = False Then
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Makes sure the running receipt counter is not behind the last saved transaction number. If
    ''' it is, the user is asked to confirm, and on Ok last+1 is written to pos_transno and
    ''' runningReceiptNo is set to it.
    ''' </summary>
    Public Sub checkReceiptNo()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim t_terminalid As String = ""
        If WELSALIXAdmin3x.varReceiptRunningNoByTerminal = True Then
            t_terminalid = " and terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
        End If
        Dim currenttime As Date = DateTime.Now
        ' The first search covers only the last 30 days. If it finds nothing, ExecuteScalar
        ' returns Nothing, which VB compares as equal to "", so a second search runs with no date
        ' limit.
        Dim ts As TimeSpan = New TimeSpan(30, 0, 0, 0)
        Dim agoDate As Date = currenttime.Subtract(ts)
        Dim sql As String = ""

        sql = "select top(1) coalesce(transno, '') from pos where datecreation >= '" & agoDate.ToString("yyyy-MM-dd HH:mm:ss") & "' and companyid = '" & WELSALIX3x.companyid & "' " & t_terminalid & " order by datecreation desc, transdate desc"
        sql = tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql
        Dim lastTransNo As String = cmd.ExecuteScalar

        If lastTransNo = "" Then
            sql = "select top(1) coalesce(transno, '') from pos where companyid = '" & WELSALIX3x.companyid & "' " & t_terminalid & " order by datecreation desc, transdate desc"
            sql = tsql_mysql.t_my_select(sql)
            cmd.CommandText = sql
            lastTransNo = cmd.ExecuteScalar
        End If

        If lastTransNo <> "" Then
            Dim lastreceiptno As Integer = 0
            ' The prefix is removed before Val reads the digits. For example, prefix "INV" with
            ' last "INV00123" gives 123, and the user is prompted only if the counter is below
            ' 124.
            If WELSALIXAdmin3x.varPrefix.Length = 0 Then
                lastreceiptno = Val(lastTransNo)
            Else
                lastreceiptno = Val(lastTransNo.Replace(WELSALIXAdmin3x.varPrefix, ""))
            End If
            Dim newreceipt As Integer = Val(runningReceipt3x.getReceiptNo)
            ' A counter that is already ahead of the last receipt is left unchanged.
            If newreceipt < lastreceiptno + 1 Then
                Dim frmAns As New frmTopMsgBox
                frmAns.Label1.Visible = True
                frmAns.Timer_autooff.Interval = 1500
                ' The auto-close timer is off, so the box waits for a click. clicked = 2 means
                ' Button2, the Ok button.
                frmAns.Timer_autooff.Enabled = False
                frmAns.Label1.Text = "Your next receipt no. is incorrect, would you like to set it to " & (lastreceiptno + 1) & "?"
                frmAns.Button1.Visible = True
                frmAns.Button1.Text = "Cancel"
                frmAns.Button2.Visible = True
                frmAns.Button2.Text = "Ok"
                frmAns.Button2.Select()
                frmAns.ShowDialog()

                If frmAns.clicked = 2 Then
                    cmd.Parameters.AddWithValue("@receipt_prefix", If(WELSALIXAdmin3x.varPrefix, ""))
                    ' When numbering by terminal, each terminal keeps its own pos_transno row,
                    ' which is inserted or updated. Otherwise one shared row is used, and the
                    ' UPDATE has no WHERE clause, so it sets receipt_no on every row in the table.
                    If WELSALIXAdmin3x.varReceiptRunningNoByTerminal = True Then
                        cmd.Parameters.AddWithValue("@receipt_terminal", WELSALIXAdmin3x.varTerminalNo.ToString)
                        cmd.CommandText = "select count(receipt_no) from pos_transno where receipt_terminal = @receipt_terminal;"
                        Dim rowCount As Integer = cmd.ExecuteScalar
                        If rowCount = 0 Then
                            cmd.CommandText = "insert into pos_transno(receipt_no, receipt_prefix, receipt_terminal) values('" & (lastreceiptno + 1) & "', @receipt_prefix, @receipt_terminal);"
                        Else
                            cmd.CommandText = "update pos_transno set receipt_no = '" & (lastreceiptno + 1) & "' where receipt_terminal = @receipt_terminal;"
                        End If
                        cmd.ExecuteNonQuery()

                    Else

                        cmd.CommandText = "select count(receipt_no) from pos_transno"
                        Dim rowCount As Integer = cmd.ExecuteScalar
                        If rowCount = 0 Then
                            cmd.CommandText = "insert into pos_transno(receipt_no, receipt_prefix) values('" & (lastreceiptno + 1) & "', @receipt_prefix);"
                        Else
                            cmd.CommandText = "update pos_transno set receipt_no = '" & (lastreceiptno + 1) & "';"
                        End If
                        cmd.ExecuteNonQuery()
                    End If
                    ' The in-memory counter is brought in line with the stored value so the next
                    ' receipt uses last+1.
                    runningReceiptNo = lastreceiptno + 1
                End If
            End If
        End If

        cmd.Connection.Close()

    End Sub


#End Region

    ''' <summary>
    ''' Returns 1 after showing one combined message when any compulsory rule fails, and 0
    ''' otherwise. With suppressMsgBox True it returns Nothing, which is 0 for an Integer, without
    ''' running any check. The pax and pager steps may open dialogs as a side effect.
    ''' </summary>
    Public Function checkCompulsoryField_tbl(ByRef POStbl As DataTable, suppressMsgBox As Boolean) As Integer
        If suppressMsgBox = True Then
            Return Nothing
        End If

        Dim checking As Integer = 0
        Dim msg As String = ""

        Dim prepaid As String = dic_prepaid_item
        Dim redemption As String = dic_redemption_item

        Dim servby_check As Integer = 0
        Dim option_check As Integer = 0
        Dim option_str As String = ""
        Dim firstRowHandle As Integer = -1
        Dim remark_check As Integer = 0
        Dim serialnu_check As Integer = 0
        Dim priceZero_check As Integer = 0
        Dim QtyZero_check As Integer = 0
        Dim contact_check As Integer = 0
        Dim contact_msg As String = ""

        Dim vrow As DataRow
        Dim row_handle As Integer
        For row_handle = 0 To POStbl.Rows.Count - 1
            vrow = POStbl.Rows(row_handle)

            'Special Item, no need check compulsory fields
            If vrow.Item("itemuuid") = prepaid Or vrow.Item("itemuuid") = redemption Or (WELSALIXAdmin3x.varFooterServiceCharge And vrow.Item("item") = "Service Charges") Then
                Continue For
            End If

            If WELSALIXAdmin3x.varPosCompulServiceBy = True Then
                ' An id shorter than 20 characters counts as not set. An empty value or DBNull
                ' becomes "" and so always fails the check.
                If vrow.Item("servByid").ToString.Length < 20 Then
                    servby_check = 1
                End If
            End If

            If WELSALIXAdmin3x.varPosCompulOption = True Then
                If vrow.Item("optionuuid").ToString.Length < 20 Then
                    option_check = 1
                    If option_str <> "" Then
                        option_str &= vbCrLf
                    End If
                    option_str &= "  " & "** " & vrow.Item("item").ToString

                    ' This is overwritten on each failing row, so it ends up holding the last row
                    ' without an option. The grid is focused on that row below.
                    firstRowHandle = row_handle


                End If
            End If

            If WELSALIXAdmin3x.varPosCompulRemark = True Then
                If vrow.Item("Remark").ToString.Length < 20 Then
                    remark_check = 1
                End If
            End If

            If WELSALIXAdmin3x.varPosCompulSerial = True Then
                If vrow.Item("serialuuid").ToString.Length < 20 Then
                    serialnu_check = 1
                End If
            End If

            If WELSALIXAdmin3x.varPosCompulPriceNotZero = True Then
                ' A price of zero or less fails, but only a quantity of exactly zero fails; a
                ' negative quantity passes.
                If vrow.Item("price") <= 0 Then
                    priceZero_check = 1
                End If
            End If


            If WELSALIXAdmin3x.varPosCompulQtyNotZero = True Then
                If vrow.Item("qty") = 0 Then
                    QtyZero_check = 1
                End If
            End If

            ' A row whose item_tag has a nonzero customer_check needs a contact. Each such item
            ' adds its own line to the message.
            Dim t_tag As item_tag = vrow.Item("item_tag")

            If t_tag.customer_check <> 0 Then
                If getPOSfrm.leContacts.Text = "" Then
                    contact_check = 1
                    If contact_msg = "" Then
                        contact_msg = "* Item " & vrow.Item("item").ToString & " requires contact selected"
                    Else
                        contact_msg &= vbCrLf & "* Item " & vrow.Item("item").ToString & " requires contact selected"
                    End If

                End If
            End If

        Next

        ' The per-row flags are turned into message lines here, once per rule no matter how many
        ' rows failed.
        If servby_check = 1 Then
            msg &= "* Service by for each item is compulsory" & vbCrLf
            checking = 1
        End If
        If option_check = 1 Then
            msg &= "* Option for each item is compulsory" & vbCrLf
            msg &= option_str & vbCrLf
            frmPOS25x.gvPOS.FocusedRowHandle = firstRowHandle
            checking = 1
        End If
        If remark_check = 1 Then
            msg &= "* Remark for each item is compulsory" & vbCrLf
            checking = 1
        End If
        If serialnu_check = 1 Then
            msg &= "* Serial for each item is compulsory" & vbCrLf
            checking = 1
        End If
        If priceZero_check = 1 Then
            msg &= "* Item price must not be zero" & vbCrLf
            checking = 1
        End If
        If contact_check = 1 Then
            msg &= contact_msg & vbCrLf
            checking = 1
        End If
        If QtyZero_check = 1 Then
            msg &= "* Item quantity must not be zero" & vbCrLf
            checking = 1
        End If

        If WELSALIXAdmin3x.varPosCompulSelectContact = True Then
            If getPOSfrm.leContacts.Text = "" Then
                msg &= "* Please select a contact" & vbCrLf
                checking = 1
            End If
        End If

        Dim PosStatus As String = frmPOS25x.btnPosStatus.Tag

        ' A table is required either by the global setting or because the current status tag on
        ' btnPosStatus is listed in varPosCompulTableNoReceiptStatus.
        If WELSALIXAdmin3x.varPosCompulTableNo = True Or WELSALIXAdmin3x.varPosCompulTableNoReceiptStatus.Contains(frmPOS25x.btnPosStatus.Tag) Then
            If frmPOS25x.rcpPayment.tableNo = 0 Then
                msg &= "* Please select a table" & vbCrLf
                checking = 1
            End If
        End If

        If WELSALIXAdmin3x.varPosCompulAppointment = True Then
            If getPOSfrm.txtAppt.Tag = "" Then
                msg &= "* Please select an appointment" & vbCrLf
                checking = 1
            End If
        End If

        If WELSALIXAdmin3x.varPosCompulJobSheet = True Then
            If getPOSfrm.txtJobSheet.Tag = "" Then
                msg &= "* Please select a job sheet" & vbCrLf
                checking = 1
            End If
        End If

        If WELSALIXAdmin3x.varPosCompulOpenedBy = True Then
            If getPOSfrm.cboServiceBy.Text = "" Then
                msg &= "* Opened by is compulsory" & vbCrLf
                checking = 1
            End If
        End If

        If WELSALIXAdmin3x.varPosCompulVehicleRegNo = True Then
            If getPOSfrm.txtVehicleNo.Text = "" Then
                msg &= "* Vehicle no. is compulsory" & vbCrLf
                checking = 1
            End If
        End If

        If WELSALIXAdmin3x.varPosCompulPax = True Then
            If Val(frmPOS25x.txtPax.Text) = 0 Then
                ' With the pop-up option on, the pax dialog opens and no error is added, even if
                ' pax is still zero afterwards.
                If WELSALIXAdmin3x.varPosCompulPaxPopUp = True Then
                    frmPax.ShowDialog()
                Else
                    msg &= "* Please insert pax" & vbCrLf
                    checking = 1
                End If
            End If
        End If

        If WELSALIXAdmin3x.varPagerEnable = True And WELSALIXAdmin3x.varPagerCompul = True Then
            If Val(frmPOS25x.btnPager.Text) = 0 Then
                If WELSALIXAdmin3x.varPagerPopupCompul = True Then
                    frmPagerNumber.ShowDialog()
                    ' The pager chosen in the dialog is copied to the button, and the dialog's
                    ' pagerNo is reset to 0 so a stale value is not reused next time.
                    frmPOS25x.btnPager.Text = frmPagerNumber.pagerNo.ToString
                    frmPagerNumber.pagerNo = 0
                Else
                    msg &= "* Please select pager number" & vbCrLf
                    checking = 1
                End If
            End If
        End If

        ' All failures are shown together in one message box built from the text collected above.
        If checking = 1 Then
            Dim frm As New frmTopMsgBox
            frm.showMsg(msg, True, "Ok", True, "", False, "", False, 1300, False, True)
        End If

        Return checking

    End Function

End Class
