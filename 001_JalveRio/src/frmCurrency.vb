' Maintains the company's currency list in the `currencies` table through one form. The grid lists
' the rows, and a click loads one into the edit fields. The toolbar button's text acts as the
' mode: "New" unlocks the fields, "Save" inserts, and "Update" rewrites the clicked row. Delete
' only flags a row so the grid query hides it. The form fields `currencies_id`, `currencies_uuid`
' and `default_currency` carry the selected row between the grid click and the update or delete
' that follows. Saving a default currency also pushes its code, title and decimals into the
' `WELSALIXAdmin3x` settings.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports JalveRio.modGlobals.WELSALIXAdmin3x
Imports JalveRio.modGlobals

Public Class frmCurrency

    ''' <summary>
    ''' Identifies the row that Update and Delete act on. It is set by a grid click, but the grid
    ''' load also overwrites it, leaving the last listed row's id.
    ''' </summary>
    Private currencies_id As String = ""
    ''' <summary>
    ''' Preferred row key for Update and Delete. The grid click sets it, the grid load leaves the
    ''' last row's value in it, and `addCurrency` replaces it with a fresh GUID.
    ''' </summary>
    Private currencies_uuid As String = ""
    ''' <summary>
    ''' Default flag ("0" or "1") of the clicked row. `updateCurrency` reads it to decide whether
    ''' the old default must first be cleared.
    ''' </summary>
    Private default_currency As String = "0"

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        ' `Val` keeps only the leading numeric part of the text, so "12.5abc" gives 12.5 and an
        ' empty box gives 0. The number is then passed on as a string through `CStr`.
        Dim rate As Double = Val(txtCurrencyRate.Text)
        Dim DefaultCurrency As String = "0"
        Dim DecimalAllowed As String = "2"
        If chkDefaultCurrency.Checked Then DefaultCurrency = "1"
        ' The "2" set above is always replaced by the spinner value, so a spinner at 3 gives "3".
        DecimalAllowed = nuDecimalAllowed.Value.ToString
        ' The button caption selects the action. "Save" follows a "New" click, and "Update"
        ' follows a grid row click.
        If tsBtnSave.Text = "Save" Then
            addCurrency(txtCurrencyTitle.Text, txtCurrencyCode.Text, CStr(rate), DefaultCurrency, DecimalAllowed)
            MsgBox("New group saved")
            tsBtnSave.Text = "New"
            txtCurrencyTitle.ReadOnly = True
            txtCurrencyCode.ReadOnly = True
            txtCurrencyRate.ReadOnly = True
            ' Copies the code, title and decimal count into the shared settings, then persists
            ' them through `saveSetting_Adhoc`.
            If DefaultCurrency = "1" Then 'if set as Default, Display immediately.
                WELSALIXAdmin3x.varCurrency = txtCurrencyCode.Text
                WELSALIXAdmin3x.varCurrencyString = txtCurrencyTitle.Text
                WELSALIXAdmin3x.varDecimalAllowed = CInt(DecimalAllowed)
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            End If
            txtCurrencyTitle.Text = ""
            txtCurrencyCode.Text = ""
            txtCurrencyRate.Text = ""
            ' The form closes straight after saving, so the read-only and cleared states set above
            ' only matter if it is shown again.
            Me.Close()
        ElseIf tsBtnSave.Text = "Update" Then
            updateCurrency(txtCurrencyTitle.Text, txtCurrencyCode.Text, CStr(rate), DefaultCurrency, DecimalAllowed)
            MsgBox("Currency updated")
            tsBtnSave.Text = "New"
            txtCurrencyTitle.ReadOnly = True
            txtCurrencyCode.ReadOnly = True
            txtCurrencyRate.ReadOnly = True
            If DefaultCurrency = "1" Then 'if set as Default, Display immediately.
                WELSALIXAdmin3x.varCurrency = txtCurrencyCode.Text
                WELSALIXAdmin3x.varCurrencyString = txtCurrencyTitle.Text
                WELSALIXAdmin3x.varDecimalAllowed = CInt(DecimalAllowed)
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            End If
            txtCurrencyTitle.Text = ""
            txtCurrencyCode.Text = ""
            txtCurrencyRate.Text = ""
            Me.Close()
        ElseIf tsBtnSave.Text = "New" Then
            txtCurrencyTitle.ReadOnly = False
            txtCurrencyCode.ReadOnly = False
            txtCurrencyRate.ReadOnly = False
            txtCurrencyTitle.Text = ""
            txtCurrencyCode.Text = ""
            txtCurrencyRate.Text = ""
            tsBtnSave.Text = "Save"
        End If
    End Sub

    Private Sub populateCurrencyDataGrid()
        Dim conn As SqlCommand
        conn = getCmd()
        conn.Connection.Open()
        ' Only this company's rows are listed. A row whose offline column is '3' is treated as
        ' deleted and hidden, while a null offline still counts as visible.
        conn.CommandText = "select * from currencies where companyid = @companyid and (offline != '3' or offline is null);"
        conn.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIXAdmin3x.getCompanyID()))
        Dim row_Renamed As SqlDataReader = conn.ExecuteReader
        ' Columns are rebuilt on every call, in a fixed order. The cell click relies on these
        ' positions: 4 is the id, 5 the default flag, 6 the decimals and 7 the uuid.
        dgwCurrency.Columns.Clear()
        dgwCurrency.Rows.Clear()

        dgwCurrency.Columns.Add("No", "No")
        dgwCurrency.Columns(0).Width = 30
        dgwCurrency.Columns(0).ReadOnly = True

        dgwCurrency.Columns.Add("Title", "Title")
        dgwCurrency.Columns(1).ReadOnly = True

        dgwCurrency.Columns.Add("Code", "Code")
        dgwCurrency.Columns(2).ReadOnly = True

        dgwCurrency.Columns.Add("Rate", "Rate")
        dgwCurrency.Columns(3).ReadOnly = True
        dgwCurrency.Columns(3).Visible = True
        dgwCurrency.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgwCurrency.Columns(3).DefaultCellStyle.Format = "0.00"

        dgwCurrency.Columns.Add("currencies_id", "currencies_id")
        dgwCurrency.Columns(4).ReadOnly = True
        dgwCurrency.Columns(4).Visible = False

        dgwCurrency.Columns.Add("default_currency", "default_currency")
        dgwCurrency.Columns(5).ReadOnly = True
        dgwCurrency.Columns(5).Visible = False

        dgwCurrency.Columns.Add("decimal_allowed", "Decimal")
        dgwCurrency.Columns(6).ReadOnly = True
        dgwCurrency.Columns(6).Visible = True

        dgwCurrency.Columns.Add("currencies_uuid", "currencies_uuid")
        dgwCurrency.Columns(7).ReadOnly = True
        dgwCurrency.Columns(7).Visible = False

        dgwCurrency.Columns.Add("default", "Default")
        dgwCurrency.Columns("default").Width = 50
        dgwCurrency.Columns("default").ReadOnly = True
        dgwCurrency.Columns("default").Visible = True

        ' Row numbers in the "No" column are assigned as rows are read, starting at 1, and do not
        ' come from the database.
        Dim x As Integer = 0
        While row_Renamed.Read
            x = x + 1
            Dim title As String = row_Renamed("Title").ToString
            Dim code As String = row_Renamed("Code").ToString
            Dim rate As String = row_Renamed("Rate").ToString
            currencies_id = row_Renamed("currencies_id").ToString
            Dim default_currency As String = row_Renamed("default_currency").ToString
            Dim decimal_allowed As String = row_Renamed("decimal_allowed").ToString
            ' Turns the stored flag into the visible "Yes"/"No" column. Only the exact text "1"
            ' counts as default.
            Dim defaultstr As String = If(row_Renamed("default_currency").ToString = "1", "Yes", "No")
            currencies_uuid = row_Renamed("currencies_uuid").ToString

            ' Every value is added as text, in the same order as the columns created above.
            dgwCurrency.Rows.Add(New String() {x.ToString, title, code, rate, currencies_id, default_currency, decimal_allowed, currencies_uuid, defaultstr})
        End While
        row_Renamed.Close()
        conn.Connection.Close()
    End Sub

    Private Sub frmCurrency_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        ' `clear` runs before the grid is filled, so the form opens in "New" mode with empty
        ' fields.
        clear()
        populateCurrencyDataGrid()
    End Sub

    Private Sub clear()
        txtCurrencyTitle.Text = ""
        txtCurrencyCode.Text = ""
        txtCurrencyRate.Text = ""
        ' Resets the decimals to 0 and the caption to "New", so the next button click unlocks the
        ' fields instead of saving.
        nuDecimalAllowed.Value = 0
        chkDefaultCurrency.Checked = False
        tsBtnSave.Text = "New"
    End Sub

    Private Sub dgwCurrency_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwCurrency.CellClick
        ' A click on the column header gives a row index of -1 and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        currencies_id = dgwCurrency.Item(4, e.RowIndex).Value.ToString
        currencies_uuid = dgwCurrency.Item(7, e.RowIndex).Value.ToString
        default_currency = dgwCurrency.Item(5, e.RowIndex).Value.ToString
        txtCurrencyTitle.Text = dgwCurrency.Item(1, e.RowIndex).Value.ToString
        txtCurrencyCode.Text = dgwCurrency.Item(2, e.RowIndex).Value.ToString
        txtCurrencyRate.Text = dgwCurrency.Item(3, e.RowIndex).Value.ToString

        ' For the default row the box is ticked and disabled, so the default flag cannot be turned
        ' off from here. It can only move when another row is made default.
        If dgwCurrency.Item(5, e.RowIndex).Value = 1 Then
            chkDefaultCurrency.Checked = True
            chkDefaultCurrency.Enabled = False
        Else
            chkDefaultCurrency.Checked = False
            chkDefaultCurrency.Enabled = True
        End If

        txtCurrencyTitle.ReadOnly = False
        txtCurrencyCode.ReadOnly = False
        txtCurrencyRate.ReadOnly = False
        nuDecimalAllowed.Enabled = True
        ' The stored decimal text is converted for the spinner, so "2" sets it to 2.
        nuDecimalAllowed.Value = CDec(dgwCurrency.Item(6, e.RowIndex).Value)

        ' Switches the button to "Update", so the next click rewrites this row rather than
        ' inserting a new one.
        tsBtnSave.Text = "Update"
    End Sub

    Function updateCurrency(ByVal title As String, ByVal code As String, ByVal rate As String, ByVal DefaultCurrency As String, ByVal DecimalAllowed As String) As Integer
        Dim ccom As SqlCommand

        ccom = getCmd()
        ccom.Connection.Open()

        ' The old default is cleared only when a row that was not default is being made default.
        ' For example, ticking the box on a row loaded with flag "0" first resets every row with
        ' flag 1, keeping a single default.
        If Val(DefaultCurrency) = 1 And default_currency = "0" Then
            ccom.CommandText = "UPDATE currencies set  default_currency = 0, offline=2 where default_currency=1"
            ccom.ExecuteNonQuery()
        End If

        ' A row that has an id but no uuid is matched by id and company, and receives a new GUID
        ' as part of the update. Any other row is matched by uuid alone.
        If currencies_uuid = "" And currencies_id <> "" Then
            currencies_uuid = System.Guid.NewGuid.ToString

            ccom.CommandText = "UPDATE currencies set title=@title, code=@code, rate=@rate, " _
            & " default_currency = @default_currency, decimal_allowed = @decimal_allowed, " _
            & " currencies_uuid = @currencies_uuid, " _
            & " offline=2 where currencies_id=@currencies_id and companyid = @companyid"
        Else
            ccom.CommandText = "UPDATE currencies set title=@title, code=@code, rate=@rate, " _
                                & " default_currency = @default_currency, decimal_allowed = @decimal_allowed, " _
                                & " offline=2 where currencies_uuid=@currencies_uuid "
        End If
        ccom.Parameters.AddWithValue("@title", title)
        ccom.Parameters.AddWithValue("@code", code)
        ccom.Parameters.AddWithValue("@rate", rate)
        ccom.Parameters.AddWithValue("@default_currency", DefaultCurrency)
        ccom.Parameters.AddWithValue("@decimal_allowed", DecimalAllowed)
        ' All parameters are added in both branches; each statement refers only to the ones it
        ' names.
        ccom.Parameters.AddWithValue("@currencies_uuid", currencies_uuid)
        ccom.Parameters.AddWithValue("@currencies_id", currencies_id)
        ccom.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIXAdmin3x.getCompanyID()))

        ccom.ExecuteNonQuery()
        ccom.Connection.Close()
        Return 0
    End Function

    Function addCurrency(ByVal title As String, ByVal code As String, ByVal rate As String, ByVal DefaultCurrency As String, ByVal DecimalAllowed As String) As Integer
        Dim ccom As SqlCommand

        ccom = getCmd()
        ccom.Connection.Open()

        ' The new GUID is also kept in the form field, which now points at the inserted row.
        currencies_uuid = System.Guid.NewGuid.ToString


        Dim id = ""

        ' New rows are written with offline 1; `updateCurrency` sets 2 and delete sets '3'.
        ccom.CommandText = "INSERT INTO currencies(currencies_id, currencies_uuid, companyid, title, code, rate, default_currency, decimal_allowed,offline) values (@currencies_id,@currencies_uuid,@companyid,@title,@code,@rate,@default_currency,@decimal_allowed,1)"
        ' `id` is empty, so `Val` gives 0 and every inserted row gets currencies_id "0". The uuid
        ' is what tells new rows apart.
        ccom.Parameters.AddWithValue("@currencies_id", CStr(Val(id)))
        ccom.Parameters.AddWithValue("@currencies_uuid", currencies_uuid)
        ccom.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIXAdmin3x.getCompanyID()))
        ccom.Parameters.AddWithValue("@title", title)
        ccom.Parameters.AddWithValue("@code", code)
        ccom.Parameters.AddWithValue("@rate", rate)
        ccom.Parameters.AddWithValue("@default_currency", DefaultCurrency)
        ccom.Parameters.AddWithValue("@decimal_allowed", DecimalAllowed)


        ccom.ExecuteNonQuery()
        ccom.Connection.Close()

        Return 0
    End Function

    Private Sub tsBtnCancel_Click(sender As Object, e As EventArgs) Handles tsBtnCancel.Click
        clear()
    End Sub

    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        ' An empty title means no row has been loaded from the grid, so there is nothing to
        ' delete.
        If Trim(txtCurrencyTitle.Text) = "" Then
            MsgBox("Nothing to delete, delete failed.")
            Exit Sub
        End If

        Dim ccom As SqlCommand
        Dim strsql As String
        Dim default_currency As Integer
        Dim found As Integer = 0

        ccom = getCmd()
        ccom.Connection.Open()

        ' Uses the same key rule as `updateCurrency`: the id is used only when the uuid is empty.
        If currencies_uuid = "" And currencies_id <> "" Then
            strsql = "Select COALESCE(default_currency,0) as default_currency from currencies where currencies_id= @currencies_id;"
        Else
            strsql = "Select COALESCE(default_currency,0) as default_currency from currencies where currencies_uuid= @currencies_uuid;"
        End If

        ccom.CommandText = strsql
        ccom.Parameters.AddWithValue("@currencies_id", currencies_id)
        ccom.Parameters.AddWithValue("@currencies_uuid", currencies_uuid)
        ' `COALESCE` turns a null flag into 0, so a row with no flag can be deleted.
        default_currency = CInt(ccom.ExecuteScalar)

        ' Only a non-default row is deleted, by setting offline to '3'. That keeps it in the table
        ' but removes it from the grid query.
        If default_currency = 0 Then
            If found = 0 Then
                If currencies_uuid = "" And currencies_id <> "" Then
                    strsql = "update currencies set offline = '3' where currencies_id= @currencies_id;"
                Else
                    strsql = "update currencies set offline = '3' where currencies_uuid= @currencies_uuid;"
                End If

                ccom.CommandText = strsql
                ccom.ExecuteNonQuery()
                MsgBox("Currency '" & txtCurrencyTitle.Text & "' Deleted")
            Else
                MsgBox("This Currency has transaction unable to delete.")
            End If
        Else
            MsgBox("Default currency cannot be deleted")
        End If
        ' Resets the fields and reloads the grid, so the deleted row disappears from the list at
        ' once.
        clear()
        populateCurrencyDataGrid()
        ccom.Connection.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
