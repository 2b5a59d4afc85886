' A dialog that lets the user pick one event from a filtered list. When the form is shown, it
' fills the customer combo, sets a date window of 14 days either side of now, clears the receipt
' filter and runs a search. The search builds optional SQL conditions with matching parameters and
' fills the grid with one row per event. Clicking a cell copies that row's uuid and title into the
' public fields and closes the form, so the caller reads them after the dialog ends; they stay
' empty if the form closes any other way.
Imports System.Data.SqlClient

Public Class frmSelectEvent3x
    ''' <summary>
    ''' True only while populateContacttoCbo is binding the combo.
    ''' </summary>
    Dim populatingContact As Boolean
    Public selectedEventUUID As String = ""
    Public selectedEventBody As String = ""

    Public Sub populateContacttoCbo()
        populatingContact = True
        Dim rowArray() As String
        Dim dt As New DataTable
        Dim strMsg As String = ""
        strMsg = "Select c.comname,c.customeruuid From customer c order by comname"
        Dim adp As SqlDataAdapter = getAdp(strMsg)
        adp.Fill(dt)
        ' Appends a row of two empty strings, so the combo offers a blank entry whose value is an
        ' empty string.
        rowArray = New String() {"", ""}
        dt.Rows.Add(rowArray)

        cboContacts.DataSource = dt
        cboContacts.DisplayMember = "comname"
        cboContacts.ValueMember = "customeruuid"
        ' Starts with nothing selected. SelectedValue is then Nothing, which VB compares equal to
        ' "", so no customer filter is applied.
        cboContacts.SelectedIndex = -1

        populatingContact = False
    End Sub


    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        dgwEvent.Columns.Clear()
        dgwEvent.Rows.Clear()

        dgwEvent.Columns.Add("No", "No")
        dgwEvent.Columns(0).Width = 40
        dgwEvent.Columns.Add("events_uuid", "events_uuid")
        dgwEvent.Columns(1).Width = 80
        dgwEvent.Columns(1).Visible = False
        dgwEvent.Columns.Add("events_time", "From")
        dgwEvent.Columns(2).Width = 130

        dgwEvent.Columns.Add("events_time_to", "To")
        dgwEvent.Columns(3).Width = 130

        dgwEvent.Columns.Add("comname", "Customer")
        dgwEvent.Columns(4).Width = 70
        dgwEvent.Columns.Add("subject", "Title")
        dgwEvent.Columns(5).Width = 70

        dgwEvent.Columns.Add("events_body", "Desc")
        dgwEvent.Columns(6).Width = 120

        dgwEvent.Columns.Add("pos_layout_name", "Table")
        dgwEvent.Columns(7).Width = 70
        Dim strMsg As String = ""

        Dim where_condition As String = ""

        ' Each condition added to the SQL text here must be paired with the parameter added under
        ' the same check below. A placeholder without a value, or a value without a placeholder,
        ' breaks or skews the query.
        If cboContacts.SelectedValue <> "" Then
            where_condition &= " and e.customeruuid=@customeruuid"
        End If

        If txtTitle.Text <> "" Then
            where_condition &= " and e.subject like @title"
        End If
        If txtDesc.Text <> "" Then
            where_condition &= " and e.events_body like @desc"
        End If

        ' Drops the time part of both pickers, so the range covers whole days from the start day's
        ' midnight to the end day's last second.
        where_condition &= " and e.events_time >= '" & dtpDateStart.Value.ToString("yyyy-MM-dd 00:00:00") & "'"
        where_condition &= " and e.events_time <= '" & dtpDateEnd.Value.ToString("yyyy-MM-dd 23:59:59") & "'"

        ' Index 0 adds a count = 0 condition, index 2 keeps events with at least one linked
        ' document, and index 1 adds no condition.
        If cboReceipt.SelectedIndex = 0 Then
            where_condition &= " AND de.event_uuid_count = 0 "
        End If
        If cboReceipt.SelectedIndex = 2 Then
            where_condition &= " AND de.event_uuid_count > 0 "
        End If
        Dim cmd As SqlCommand = getCmd()
        If cboContacts.SelectedValue <> "" Then
            cmd.Parameters.AddWithValue("@customeruuid", cboContacts.SelectedValue.ToString)
        End If
        If txtTitle.Text <> "" Then
            cmd.Parameters.AddWithValue("@title", "%" & txtTitle.Text & "%")
        End If
        If txtDesc.Text <> "" Then
            cmd.Parameters.AddWithValue("@desc", "%" & txtDesc.Text & "%")
        End If

        cmd.Connection.Open()
        ' Grouping by events_uuid with MAX on every column gives one row per event. The derived
        ' table de counts doc_event rows whose pos is not void or has no pos row. CONVERT style 20
        ' renders times as yyyy-mm-dd hh:mi:ss text.
        strMsg = "Select max(e.events_uuid) as events_uuid, max(e.company_id) as company_id, max(e.customeruuid) as customeruuid, " &
        "max(e.subject) as subject, Max(CONVERT(nvarchar(50),(e.events_time_to), 20)) As events_time_to," &
                "Max(CONVERT(nvarchar(50),(e.events_time), 20)) As events_time," &
                "Max(CONVERT(nvarchar(50),(e.events_body), 20)) as events_body, max(c.comname) as comname, max(de.event_uuid_count) as c_pos, " &
                "coalesce(max(pos_layout_name), '') as pos_layout_name " &
        "From events e " &
        "Left Join customer c On e.customeruuid = c.customeruuid " &
        "left join (select count(de.event_uuid) as event_uuid_count, de.event_uuid " &
        "from doc_event de left join pos p on p.posuuid = de.refuuid " &
        "where (p.void = '0' or p.void is null) group by de.event_uuid) de on de.event_uuid = e.events_uuid " &
        "left join pos_layout pl on pl.pos_layout_id = e.reserve_table_no " &
        "where (e.offline!=3 or e.offline is null) " & where_condition & " GROUP by e.events_uuid "
        strMsg = ixlavel.tsql_mysql.t_my_select(strMsg)
        cmd.CommandText = strMsg
        Dim readerr As SqlDataReader = cmd.ExecuteReader
        ' Running row number for the No column, starting at 1.
        Dim i As Integer = 1
        Dim rowArray() As String
        While readerr.Read = True
            rowArray = New String() {i.ToString, readerr("events_uuid").ToString, readerr("events_time").ToString, readerr("events_time_to").ToString,
                readerr("comname").ToString, readerr("subject").ToString, readerr("events_body").ToString, readerr("pos_layout_name").ToString}
            dgwEvent.Rows.Add(rowArray)
            i += 1
        End While
        readerr.Close()
        cmd.Connection.Close()
    End Sub

    Private Sub frmSelectEvent_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        populateContacttoCbo()
        ' Dates and the receipt index must be set before the search call, because btnSearch_Click
        ' reads them to build its conditions.
        dtpDateStart.Value = Now.AddDays(-14)
        dtpDateEnd.Value = Now.AddDays(14)
        cboReceipt.SelectedIndex = 1
        Call btnSearch_Click(sender, e)

    End Sub

    Private Sub dgwEvent_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwEvent.CellClick
        selectedEventUUID = dgwEvent.Item("events_uuid", dgwEvent.CurrentRow.Index).Value.ToString
        ' Takes the Title (subject) column, not the Desc column.
        selectedEventBody = dgwEvent.Item("subject", dgwEvent.CurrentRow.Index).Value.ToString
        Me.Close()
    End Sub

    Private Sub frmSelectEvent3x_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
    End Sub
End Class
