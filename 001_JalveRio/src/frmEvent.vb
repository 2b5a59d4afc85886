Imports ixlavel
''' <summary>
''' Adds or edits one calendar event (appointment) through event_dll. An empty eventuuid makes a
''' new event over event_datestart to event_dateend; otherwise the event is loaded and updated.
''' </summary>
Public Class frmEvent

    Public eventuuid As String = ""
    Public event_datestart As Date = Now
    Public event_dateend As Date = Now.AddHours(1)
    Private currentEv As clsEvent3x.calendarEvent

    Private Sub frmEvent_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Try
            populateEventCattoCbo()
            If eventuuid <> "" Then
                populateTxtViaEv(event_dll.getEv(eventuuid))
                BtnSave.Text = "Update"
            Else
                currentEv = New clsEvent3x.calendarEvent
                txtHeading.Text = ""
                txtBody.Text = ""
                cboCategory.SelectedIndex = If(cboCategory.Items.Count > 0, 0, -1)
                cboCustomer.SelectedValue = ""
                cboUser.SelectedValue = CInt(Val(WELSALIX3x.currentAdminID & ""))
                dtpFrom.Value = event_datestart
                dtpTo.Value = If(event_dateend > event_datestart, event_dateend, event_datestart.AddHours(1))
                BtnSave.Text = "Save"
            End If
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the category, customer and staff lists.
    ''' </summary>
    Public Sub populateEventCattoCbo()
        Dim dtCat As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("select event_catuuid, category_desc from event_category where (offline <> '3' or offline is null) and company_id = @companyid order by category_desc")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        adp.Fill(dtCat)
        cboCategory.DataSource = dtCat
        cboCategory.ValueMember = "event_catuuid"
        cboCategory.DisplayMember = "category_desc"

        Dim dtCust As New DataTable
        getAdp("Select customeruuid, comname from customer order by comname").Fill(dtCust)
        dtCust.Rows.InsertAt(dtCust.NewRow, 0)
        dtCust.Rows(0)("customeruuid") = ""
        dtCust.Rows(0)("comname") = ""
        cboCustomer.DataSource = dtCust
        cboCustomer.ValueMember = "customeruuid"
        cboCustomer.DisplayMember = "comname"

        cboUser.DataSource = event_dll.getAdminDataTable()
        cboUser.ValueMember = "admin_id"
        cboUser.DisplayMember = "usercode"
    End Sub

    ''' <summary>
    ''' Shows the fields of an event read with event_dll.getEv.
    ''' </summary>
    Public Sub populateTxtViaEv(ByVal ev As clsEvent3x.calendarEvent)
        currentEv = ev
        txtHeading.Text = ev.events_heading
        txtBody.Text = ev.events_body
        cboCategory.SelectedValue = If(ev.event_catuuid, "")
        cboCustomer.SelectedValue = If(ev.customeruuid, "")
        cboUser.SelectedValue = ev.user_id
        If ev.from_date > Date.MinValue Then dtpFrom.Value = ev.from_date
        If ev.to_date > Date.MinValue Then dtpTo.Value = ev.to_date
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        If dtpTo.Value < dtpFrom.Value Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("End time is before start time", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        Try
            Dim ev As clsEvent3x.calendarEvent = If(currentEv, New clsEvent3x.calendarEvent)
            ev.events_heading = txtHeading.Text
            ev.subject = txtHeading.Text
            ev.events_body = txtBody.Text
            ev.event_catuuid = If(cboCategory.SelectedValue, "").ToString
            ev.customeruuid = If(cboCustomer.SelectedValue, "").ToString
            ev.user_id = Val(If(cboUser.SelectedValue, 0).ToString)
            ev.from_date = dtpFrom.Value
            ev.to_date = dtpTo.Value
            If ev.color Is Nothing Then ev.color = ""
            If ev.reserve_desc Is Nothing Then ev.reserve_desc = ""
            If ev.reserve_status Is Nothing Then ev.reserve_status = ""
            If eventuuid = "" Then
                eventuuid = event_dll.save(ev)
            Else
                ev.eventuuid = eventuuid
                event_dll.update(ev)
            End If
            Me.Close()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
