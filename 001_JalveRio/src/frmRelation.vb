' Lets the user maintain family-relation records that link one customer, given by customeruuid, to
' another contact under a relation type. On load the form fills the relation combo, the grid of
' this customer's existing relations and the contact combo. Save, Update and Delete check the
' expired flag, go through family_cls and then rebuild the grid with populateRelationDgw. Clicking
' a grid row loads that record into the editors, and picking a contact clears the editors and
' prefills them from the customer table. The grid's hidden family_uuid column is the key that
' Update and Delete read from the current row.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports ixlavel

Public Class frmRelation

    ''' <summary>
    ''' Set True only while cboRelation is being bound in populateFamilyRelation.
    ''' </summary>
    Dim fillingRelation As Boolean = False
    ''' <summary>
    ''' Handed to pos_cls.populateContacttoCbo and checked by cboContacts_SelectedIndexChanged,
    ''' which returns at once while it is True, so binding the list does not clear the editors or
    ''' run a lookup.
    ''' </summary>
    Dim populatingContact As Boolean = False

    ''' <summary>
    ''' Must be set by the caller before the form loads. If it is empty, the grid is never filled
    ''' and Save and Update do nothing.
    ''' </summary>
    Public customeruuid As String

    ''' <summary>
    ''' Binds cboRelation to every relation type, showing relation_name and yielding relation_uuid
    ''' as the value, and leaves nothing selected.
    ''' </summary>
    Private Sub populateFamilyRelation()
        Dim dt As DataTable = New DataTable
        Dim str As String = ""
        str = "Select relation_name, relation_uuid from customer_family_relation order by relation_name;"
        Dim adp As SqlDataAdapter = getAdp(str)

        adp.Fill(dt)
        ' The blank row is added after the ordered fill, so it sits last. Choosing it yields
        ' relation_uuid "", which fails the key check in Save and Update.
        dt.Rows.Add("", "")
        fillingRelation = True
        cboRelation.DataSource = dt
        cboRelation.DisplayMember = "relation_name"
        cboRelation.ValueMember = "relation_uuid"

        ' With no selection SelectedValue is Nothing. Once assigned to a String, VB string
        ' comparison treats that as equal to "", so Save and Update skip silently until a relation
        ' is picked.
        cboRelation.SelectedIndex = -1
        cboRelation.AutoCompleteSource = AutoCompleteSource.ListItems
        fillingRelation = False

    End Sub

    Private Sub btnSearchCustomerr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchCustomerr.Click
        frmSearchCustomer3x.ShowDialog()
    End Sub

    ''' <summary>
    ''' Built when the form is constructed. It performs the existence check, insert, read, update
    ''' and delete for relation records.
    ''' </summary>
    Dim family_cls As New clsContactFamilyRelation(db_conn, WELSALIX3x)

    Private Sub clearTextBox()
        txtRname.Text = ""
        cboGender.Text = ""
        txtRelationDesc.Text = ""
        txtRemark.Text = ""
        txtRAddress.Text = ""
        txtRcontactNo.Text = ""
    End Sub

    Dim current_relation As New clsContactFamilyRelation.customer_family

    ''' <summary>
    ''' The order is relation list, then grid, then contact list, and finally the contact selection
    ''' is reset so no contact starts out chosen.
    ''' </summary>
    Private Sub frmRelation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        lblCurrentContact.Text = contact_dll.getComName(customeruuid)

        Call populateFamilyRelation()
        populateRelationDgw(dgwRelation, customeruuid)
        pos_cls.populateContacttoCbo(populatingContact, cboContacts)
        cboContacts.SelectedIndex = -1

    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click

        ' The global expired flag blocks every write on this form: save, update and delete.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim parentuuid As String = cboContacts.SelectedValue
        Dim relationuuid As String = cboRelation.SelectedValue
        ' The customer, the chosen contact and the relation must all be non-empty. Otherwise
        ' nothing is saved and no message is shown.
        If (customeruuid <> "") And (parentuuid <> "") And (relationuuid <> "") Then
            ' A duplicate of the same customer, contact and relation triple is refused with
            ' "Relation existed" instead of being inserted again.
            If family_cls.IsCustomerFamilyExist(customeruuid, parentuuid, relationuuid) = False Then
                Dim customer_family As New clsContactFamilyRelation.customer_family
                customer_family.customer_parentuuid = parentuuid
                customer_family.customer_uuid = customeruuid
                customer_family.relation_uuid = relationuuid
                customer_family.family_name = txtRname.Text
                Dim dobDate As Date
                Dim dobStr As String = ""
                Try
                    ' A failed parse leaves dobDate at Date.MinValue (year 1), so it falls to the
                    ' 1900 value. A parsed 15 March 1985 becomes "1985-03-15 00:00:00".
                    Date.TryParse(Me.dtpBirthday.Text, dobDate)
                    If dobDate.Year < 1900 Then
                        dobStr = "1900-01-01 00:00:00"
                    Else
                        dobStr = dobDate.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    dobStr = "1900-01-01 00:00:00"
                End Try
                customer_family.family_dob = dobStr
                customer_family.family_gender = cboGender.Text
                customer_family.family_relation = txtRelationDesc.Text
                customer_family.family_remark = txtRemark.Text
                customer_family.family_address = txtRAddress.Text
                customer_family.family_contactno = txtRcontactNo.Text
                customer_family.family_uuid = ""
                ' The uuid returned by setRelation replaces the blank set just before.
                customer_family.family_uuid = family_cls.setRelation(customer_family)

                MsgBox("New relation added")
                populateRelationDgw(dgwRelation, customeruuid)

            Else
                MsgBox("Relation existed")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch on each call. Left joins keep a relation row even when its
    ''' contact or relation type is missing; comname or relation_name then shows blank. Rows whose
    ''' offline value is 3 are left out, while NULL rows are kept.
    ''' </summary>
    Sub populateRelationDgw(ByRef dgw As DataGridView, customeruuid As String)

        If customeruuid = "" Then
            Exit Sub
        End If

        Dim str As String
        str = "Select cf.family_id, cf.family_uuid, cf.customer_uuid, cf.customer_parentuuid, cf.companyid, cf.relation_uuid, cf.family_name, cf.family_dob, cf.family_gender, cf.family_relation, cf.family_remark, " &
              "cf.family_address, cf.family_hospital_address, cf.family_contactno, cf.created_on, cf.created_by, c.comname, r.relation_name " &
              "From customer_family cf Left Join customer c On cf.customer_parentuuid = c.customeruuid Left Join customer_family_relation r On cf.relation_uuid = r.relation_uuid " &
              "where cf.customer_uuid=@customeruuid and (cf.offline !=3 or cf.offline is null)"
        ' The connection from getCmd is opened here and closed at the end of the method, after the
        ' reader is closed.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = str
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        Dim rsdgwRelation As SqlDataReader
        rsdgwRelation = cmd.ExecuteReader()

        With dgw
            ' Rows are cleared before columns, and columns are then re-added, so repeated calls
            ' never stack duplicate columns.
            .Rows.Clear()
            .Columns.Clear()
            .Columns.Add("comname", "Name")
            .Columns.Add("customer_parentuuid", "customer_parentuuid")
            .Columns("customer_parentuuid").Visible = False
            .Columns.Add("family_uuid", "family_uuid")
            .Columns("family_uuid").Visible = False
            .Columns.Add("relation_name", "relation_name")

            While rsdgwRelation.Read
                ' The array order must match the four columns added above. ToString turns a DBNull
                ' into "".
                .Rows.Add(New String() {rsdgwRelation("comname").ToString,
                                        rsdgwRelation("customer_parentuuid").ToString,
                                        rsdgwRelation("family_uuid").ToString,
                                        rsdgwRelation("relation_name").ToString
                                         })

            End While
        End With

        rsdgwRelation.Close()
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Lets through digits, '-' (45), '.' (46) and backspace (8). Any other key sets Handled so the
    ''' character is dropped: '7' is kept and 'a' is discarded.
    ''' </summary>
    Private Sub txtRdobDD_KeyPress(sender As Object, e As KeyPressEventArgs)
        If (Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9")) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtRdobMM_KeyPress(sender As Object, e As KeyPressEventArgs)
        If (Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9")) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtRdobYYYY_KeyPress(sender As Object, e As KeyPressEventArgs)
        If (Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9")) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub


    ''' <summary>
    ''' Loads the record behind the clicked row into the editors, keyed by the hidden family_uuid
    ''' cell of the current row.
    ''' </summary>
    Private Sub dgwRelation_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwRelation.CellClick

        If dgwRelation.CurrentRow Is Nothing Then
            Exit Sub
        End If

        Dim uuid As String = dgwRelation("family_uuid", dgwRelation.CurrentRow.Index).Value.ToString

        Dim customer_family As clsContactFamilyRelation.customer_family
        customer_family = family_cls.getRelation(uuid)

        Dim lodob As Date
        If uuid <> "" Then
            cboRelation.SelectedValue = customer_family.relation_uuid
            ' Setting the contact fires cboContacts_SelectedIndexChanged, which clears the text
            ' boxes and prefills phone and address. The record's own values are assigned after
            ' this line so they overwrite that prefill.
            cboContacts.SelectedValue = customer_family.customer_parentuuid
            txtRname.Text = customer_family.family_name

            Dim dobStr As String
            Try
                ' A failed parse leaves year 1, which gives "1910-01-01".
                Date.TryParse(customer_family.family_dob, lodob)
                If lodob.Year < 1900 Then
                    dobStr = "1910-01-01"
                Else
                    dobStr = lodob.ToString("yyyy-MM-dd")
                End If
            Catch ex As Exception
                dobStr = "1910-01-01"
            End Try

            ' Only years after 1950 are shown. Earlier dates, including the 1900 value stored by
            ' Save, reset the picker to today. 1985-03-15 is shown, while 1940-05-02 becomes
            ' today.
            If lodob.Year > 1950 Then
                Dim temp1() As String = Split(dobStr, " ")
                Dim temp2() As String = Split(temp1(0), "-")
                dtpBirthday.Text = dobStr
            Else
                dtpBirthday.Text = Today()
            End If

            cboGender.Text = customer_family.family_gender
            txtRelationDesc.Text = customer_family.family_relation
            txtRemark.Text = customer_family.family_remark
            txtRAddress.Text = customer_family.family_address
            txtRcontactNo.Text = customer_family.family_contactno

        End If
    End Sub

    ''' <summary>
    ''' Clears the editors on every user change. The lookup runs only for index 1 and above, so the
    ''' first item and no selection leave them empty.
    ''' </summary>
    Private Sub cboContacts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboContacts.SelectedIndexChanged
        If populatingContact = True Then
            Exit Sub
        End If
        clearTextBox()
        If cboContacts.SelectedIndex > 0 Then
            GetContactInfo(cboContacts.SelectedValue)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the record selected in the grid with the editor values. Unlike Save, it does no
    ''' duplicate check.
    ''' </summary>
    Private Sub tsBtnUpdate_Click(sender As Object, e As EventArgs) Handles tsBtnUpdate.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim parentuuid As String = cboContacts.SelectedValue
        Dim relationuuid As String = cboRelation.SelectedValue
        If (customeruuid <> "") And (parentuuid <> "") And (relationuuid <> "") Then
            Dim customer_family As New clsContactFamilyRelation.customer_family
            customer_family.family_uuid = dgwRelation("family_uuid", dgwRelation.CurrentRow.Index).Value.ToString
            customer_family.customer_parentuuid = parentuuid
            customer_family.customer_uuid = customeruuid
            customer_family.relation_uuid = relationuuid
            customer_family.family_name = txtRname.Text

            Dim dobDate As String
            ' The picker's Date is converted implicitly to a String and then parsed back. Update
            ' stores only "yyyy-MM-dd", whereas Save also appends a time part.
            dobDate = dtpBirthday.Value

            Dim dobStr As String
            Dim lodob As Date
            Try
                Date.TryParse(dobDate, lodob)
                dobStr = lodob.ToString("yyyy-MM-dd")
            Catch ex As Exception
                dobStr = "1900-01-01 00:00:00"
            End Try

            customer_family.family_dob = dobStr
            customer_family.family_gender = cboGender.Text
            customer_family.family_relation = txtRelationDesc.Text
            customer_family.family_remark = txtRemark.Text
            customer_family.family_address = txtRAddress.Text
            customer_family.family_contactno = txtRcontactNo.Text

            family_cls.setUpdateRelation(customer_family)
            MsgBox("Relation updated")
            populateRelationDgw(dgwRelation, customeruuid)

        End If
    End Sub

    ''' <summary>
    ''' Deletes the record in the grid's current row and then reloads the grid. A blank family_uuid
    ''' ends the handler without a call.
    ''' </summary>
    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If dgwRelation.RowCount > 0 Then
            Dim uuid As String = dgwRelation("family_uuid", dgwRelation.CurrentRow.Index).Value.ToString
            If uuid = "" Then
                Exit Sub
            End If

            family_cls.deleteRelation(uuid)
            MsgBox("Relation deleted")
            populateRelationDgw(dgwRelation, customeruuid)

        End If
    End Sub

    Private Sub cboRelation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRelation.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' The parameter shadows the form's customeruuid, so the lookup uses the chosen contact's uuid.
    ''' Only the first matching row fills the phone and address. The SQL "&lt;&gt; 3" also drops
    ''' rows whose offline is NULL, so such contacts leave the fields blank.
    ''' </summary>
    Private Sub GetContactInfo(customeruuid As String)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = ("select office_no, add1 from customer where offline <> 3 and customeruuid = @customeruuid")
        cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
        Dim rs As SqlDataReader = cmd.ExecuteReader()
        If rs.Read Then
            txtRcontactNo.Text = rs("office_no").ToString
            txtRAddress.Text = rs("add1").ToString
        End If
        cmd.Connection.Close()
    End Sub

End Class
