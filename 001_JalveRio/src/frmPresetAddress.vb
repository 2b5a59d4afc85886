' Maintains preset addresses, each a name with phone and email text, through a Preset helper built
' on load from the shared connection and company settings. The grid is laid out once, then
' refilled by clearing rows and calling populatePrefix after every successful add, update or
' delete, because populating only appends. Entering a grid cell copies its row into the text boxes
' and into selectedPrefix, which update and delete then use as the address_id.
Imports ixlavel
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Public Class frmPresetAddress

    Dim prefix As Preset
    Dim prefix_arraylist As ArrayList
    Public addressID As String = ""
    Dim name_ori As String = ""

#Region "Form fixed function"

    Private Sub frmPresetAddress_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        ' Preset is built before layoutPrefix and populatePrefix run, since populatePrefix reads
        ' its list from this object.
        prefix = New Preset(db_conn, db_collate, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, internet, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, WELSALIXAdmin3x.varSystemDatabaseType, sqlceloc, sqlServerloc)

        layoutPrefix()
        populatePrefix()
        clear()
        ' Update stays disabled until a grid cell is entered and selectedPrefix has been set.
        btnUpdate.Enabled = False
    End Sub

    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        If txtPresetName.Text = "" Then
            MsgBox("Please enter a correct Preset Name")
            Exit Sub
        End If
        Dim confirm As MsgBoxResult
        confirm = MsgBox("Confirm insert " & txtPresetName.Text & " as new preset name ?", vbInformation + vbOKCancel, "New")

        If confirm = vbCancel Then Exit Sub

        Dim presetAddress As New Preset.preset
        ' A lookup by name that returns an ID above zero means the name is already taken; zero or
        ' less lets the insert go ahead.
        presetAddress.address_id = prefix.getPresetAddressID(txtPresetName.Text)
        If presetAddress.address_id > 0 Then
            MessageBox.Show("Please select a unique preset name, insert failed")
            Exit Sub
        Else
            Dim newPreset As New Preset.preset
            newPreset.prefixed_emails = txtEmails.Text
            newPreset.prefixed_name = txtPresetName.Text
            newPreset.prefixed_phones = txtPhones.Text

            ' The returned ID is stored in the String field addressID and compared as a number
            ' below, so an ID of 7 becomes "7" and passes the > 0 check.
            addressID = prefix.insertPrefixedAddr(newPreset)
            If addressID > 0 Then
                MsgBox("New contact added")
                ' Rows are cleared first because populatePrefix only appends, so skipping this
                ' would list every preset twice.
                dgwPreset.Rows.Clear()
                populatePrefix()
            Else
                MsgBox("Failed adding")

            End If
        End If
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Dim confirm As MsgBoxResult = MsgBox("Are you sure you want to delete this preset address (" & txtPresetName.Text & ")?", MsgBoxStyle.YesNo)
        If confirm <> MsgBoxResult.Yes Then Exit Sub
        Dim deletePreset As New Preset.preset
        Dim result As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' COALESCE turns a null offline flag into 0, so only a row whose flag is exactly 1 is
        ' deleted and every other value falls to the refusal message.
        cmd.CommandText = "Select COALESCE(offline,0) as offline_status from prefixed_address where address_id = @address_id"
        cmd.Parameters.AddWithValue("@address_id", selectedPrefix)
        result = cmd.ExecuteScalar()
        If result = 1 Then
            ' The @address_id parameter added for the lookup is still on the command and is reused
            ' by this delete.
            cmd.CommandText = "DELETE FROM prefixed_address where address_id= @address_id"
            cmd.ExecuteNonQuery()
            MsgBox("Preset Address '" & txtPresetName.Text & "' Deleted")
            dgwPreset.Rows.Clear()
            populatePrefix()
        Else
            MsgBox("Preset Address unable to delete.")
        End If
        ' The connection opened above is closed here on both branches.
        cmd.Connection.Close()

    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        Dim updatePreset As New Preset.preset
        If txtPresetName.Text <> "" Then
            updatePreset.prefixed_name = txtPresetName.Text
        Else
            MsgBox("Preset Name is empty")
            Exit Sub
        End If
        updatePreset.prefixed_emails = txtEmails.Text
        updatePreset.prefixed_name = txtPresetName.Text
        updatePreset.prefixed_phones = txtPhones.Text
        ' selectedPrefix holds the first-column value of the last entered row, or an empty string
        ' after clear.
        updatePreset.address_id = selectedPrefix
        Dim result As Boolean = prefix.updatePrefixedAddr(updatePreset)
        If result = True Then
            MsgBox("Preset address '" & txtPresetName.Text & "' updated")
            dgwPreset.Rows.Clear()
            populatePrefix()
        Else
            MsgBox("Preset address " & txtPresetName.Text & " update failed")
        End If
    End Sub

#End Region

    Private Sub clear()
        txtPresetName.Text = ""
        txtEmails.Text = ""
        txtPhones.Text = ""
        ' Resetting selectedPrefix detaches update and delete from any row chosen earlier.
        selectedPrefix = ""

    End Sub

    ''' <summary>
    ''' Declared without a type, so it holds an Object; CellEnter stores a String in it.
    ''' </summary>
    Dim selectedPrefix = ""
    Private Sub dgwPreset_Cell_Enter(sender As Object, e As DataGridViewCellEventArgs) Handles dgwPreset.CellEnter
        If e.RowIndex < 0 Then
            Exit Sub
        Else
            btnUpdate.Enabled = True
            ' Column indexes 0 to 3 follow the order set in layoutPrefix; changing that order
            ' would put values into the wrong boxes.
            selectedPrefix = dgwPreset.Item(0, e.RowIndex).Value.ToString
            txtPresetName.Text = dgwPreset.Item(1, e.RowIndex).Value.ToString
            txtPhones.Text = dgwPreset.Item(2, e.RowIndex).Value.ToString
            txtEmails.Text = dgwPreset.Item(3, e.RowIndex).Value.ToString
        End If

    End Sub
    ''' <summary>
    ''' Creates columns for the prefix datagrid view.
    ''' </summary>
    ''' <remarks></remarks>
    Sub layoutPrefix()
        ' Rows are cleared before columns and every column is rebuilt, so calling this again
        ' resets the grid completely.
        dgwPreset.Rows.Clear()
        dgwPreset.Columns.Clear()
        dgwPreset.Columns.Add("no", "no")
        dgwPreset.Columns.Add("name", "name")
        dgwPreset.Columns.Add("prefixed_phones", "phones")
        dgwPreset.Columns.Add("prefixed_emails", "email")

        dgwPreset.Columns.Item("no").Width = 40
        dgwPreset.Columns.Item("name").Width = 100
        dgwPreset.Columns.Item("prefixed_phones").Width = 150
        dgwPreset.Columns.Item("prefixed_emails").Width = 150

    End Sub
    ''' <summary>
    ''' Populates the prefix datagrid view with details.
    ''' </summary>
    ''' <remarks></remarks>
    Sub populatePrefix()
        Dim preset_arraylist As ArrayList = prefix.getPresetList()
        Dim presetRow As Preset.preset
        Dim job As String()
        ' The first cell is a running number, so three presets show 1, 2 and 3 in list order.
        Dim counter As Integer = 1
        For Each presetRow In preset_arraylist
            ' Values go in column order: counter, name, phones, emails, matching layoutPrefix.
            job = {counter.ToString, presetRow.prefixed_name, presetRow.prefixed_phones, presetRow.prefixed_emails}
            dgwPreset.Rows.Add(job)
            counter = counter + 1
        Next
    End Sub
End Class
