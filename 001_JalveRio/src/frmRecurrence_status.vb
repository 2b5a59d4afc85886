' Maintains the recurrence_status table through a grid and a single text box. Loading lays out the
' grid and fills it with every row whose offline flag is null or not 3, numbering the rows from 1.
' Entering a grid row copies its name into the text box and its uuid into the box's Tag, which
' update and delete then use as the key. New switches the box into entry mode and then saves an
' insert. Each write opens a command from getCmd, then reloads the grid and clears the box.
Imports System.Data.SqlClient

Public Class frmRecurrence_status

    Private Sub frmRecurrence_status_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        btnNew.Text = "New"
        layoutRecurrenceStatus()
        populateRecurrenceStatus()
        ' Update and Delete stay disabled until a grid row is entered, because both read the key
        ' that CellEnter puts in the text box Tag.
        btnUpdate.Enabled = False
        btnDelete.Enabled = False
        'To prevent textbox update, need to turn off readonly when edit
        txtStatus.ReadOnly = True
    End Sub

    Private Sub layoutRecurrenceStatus()

        dgwRecurrenceStatus.Rows.Clear()
        dgwRecurrenceStatus.Columns.Clear()

        dgwRecurrenceStatus.Columns.Add("No", "No")
        dgwRecurrenceStatus.Columns("No").Width = 40
        dgwRecurrenceStatus.Columns.Add("recurr_status_name", "Status")
        dgwRecurrenceStatus.Columns("recurr_status_name").Width = 120
        ' The uuid column is hidden but kept on every row; CellEnter reads it by this name to set
        ' the key used by update and delete.
        dgwRecurrenceStatus.Columns.Add("recurr_status_uuid", "recurr_status_uuid")
        dgwRecurrenceStatus.Columns("recurr_status_uuid").Visible = False

    End Sub

    Private Sub populateRecurrenceStatus()

        Dim reader As SqlDataReader
        Dim cmdStatus As SqlCommand
        Dim row As Object()

        Dim cnt As Integer

        dgwRecurrenceStatus.Rows.Clear()

        cmdStatus = getCmd()
        cmdStatus.Connection.Open()
        cmdStatus.CommandText = "Select r.companyid, r.recurr_status_name, r.recurr_status_uuid, r.status_id, r.created_date" &
                                " From recurrence_status r where (r.offline is null or r.offline <>3)"
        reader = cmdStatus.ExecuteReader()
        ' Row numbers are display positions only: the third row returned shows 3, whatever its
        ' stored id.
        cnt = 1
        While reader.Read()

            ' ReDim makes a fresh three-element array (indexes 0 to 2) on each pass, matching the
            ' three grid columns in order.
            ReDim row(2)
            row(0) = cnt.ToString
            row(1) = reader("recurr_status_name")
            row(2) = reader("recurr_status_uuid")
            dgwRecurrenceStatus.Rows.Add(row)
            cnt = cnt + 1
        End While
        reader.Close()

        cmdStatus.Connection.Close()

        ' Reloading also empties the text and Tag, so the key of the previous selection does not
        ' linger.
        clear()

    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The button has two states: "New" unlocks and empties the text box and relabels itself
        ' "Save"; "Save" inserts the typed name.
        If btnNew.Text = "Save" Then
            ' Blank or whitespace-only names are rejected; the untrimmed text is what gets stored.
            If Not Trim(txtStatus.Text) = "" Then
                ' Add new Recurrence Status
                Dim menu_uuid As String
                Dim uuid As Guid

                Dim cmdStatus As SqlCommand

                cmdStatus = getCmd()
                cmdStatus.Connection.Open()

                ' The key is generated here and stored in its string form; update and delete later
                ' match on this value.
                uuid = Guid.NewGuid
                menu_uuid = uuid.ToString()

                ' A new row gets offline 1, an edited row 2 and a deleted row 3; only 3 hides a
                ' row from the grid.
                cmdStatus.CommandText = "INSERT INTO recurrence_status (recurr_status_name, recurr_status_uuid, companyid, offline) " &
                        "values (@recurr_status_name,@recurr_status_uuid,@companyid,1)"
                cmdStatus.Parameters.AddWithValue("@recurr_status_name", txtStatus.Text)
                cmdStatus.Parameters.AddWithValue("@recurr_status_uuid", menu_uuid)
                cmdStatus.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)

                cmdStatus.ExecuteNonQuery()

                cmdStatus.Connection.Close()

                MsgBox("Recurrence status inserted")

                populateRecurrenceStatus()

                clear()
            Else
                MsgBox("Please Enter New Recurrence Status Name.")
                Exit Sub
            End If
        Else
            If btnNew.Text = "New" Then
                txtStatus.ReadOnly = False
                txtStatus.Text = ""

                btnNew.Text = "Save"
            End If
        End If
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If txtStatus.Text = "" Then Exit Sub    'Make sure there is a status record to update in the status text box'

        Dim recurr_status_uuid As String

        Dim cmdStatus As SqlCommand

        ' The Tag holds the uuid of the grid row last entered, as set in CellEnter.
        recurr_status_uuid = txtStatus.Tag.ToString  ' the tag store the recurr_status_uuid

        cmdStatus = getCmd()
        cmdStatus.Connection.Open()

        cmdStatus.CommandText = "UPDATE recurrence_status set recurr_status_name=@recurr_status_name, offline = 2" &
                                " where recurr_status_uuid =@recurr_status_uuid"
        cmdStatus.Parameters.AddWithValue("@recurr_status_name", txtStatus.Text)
        cmdStatus.Parameters.AddWithValue("@recurr_status_uuid", recurr_status_uuid)

        cmdStatus.ExecuteNonQuery()
        cmdStatus.Connection.Close()

        MsgBox("Recurrence status updated")

        populateRecurrenceStatus()

        clear()

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If txtStatus.Text = "" Then Exit Sub    'Make sure there is a status record to update in the status text box'

        Dim recurr_status_uuid As String

        Dim cmdStatus As SqlCommand

        recurr_status_uuid = txtStatus.Tag.ToString  ' the tag store the recurr_status_uuid

        cmdStatus = getCmd()
        cmdStatus.Connection.Open()
        ' Soft delete: the row stays in the table, and the populate filter leaves it out because
        ' offline is now 3.
        cmdStatus.CommandText = "UPDATE recurrence_status set offline = 3" &
                                " where recurr_status_uuid =@recurr_status_uuid"
        cmdStatus.Parameters.AddWithValue("@recurr_status_uuid", recurr_status_uuid)

        cmdStatus.ExecuteNonQuery()
        cmdStatus.Connection.Close()

        MsgBox("Recurrence status updated")

        populateRecurrenceStatus()

        clear()

    End Sub

    Private Sub dgwRecurrenceStatus_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgwRecurrenceStatus.CellEnter

        ' Header cells report row index -1, so entering them changes nothing.
        If e.RowIndex < 0 Then Exit Sub

        ' The row entered is e.RowIndex: a row being added is entered before it is the current row and before its
        ' values are in (an empty value reads "").
        txtStatus.Text = dgwRecurrenceStatus.Item("recurr_status_name", e.RowIndex).Value & ""
        txtStatus.Tag = dgwRecurrenceStatus.Item("recurr_status_uuid", e.RowIndex).Value & ""

        ' Entering any data row makes the name editable and turns on Update and Delete.
        txtStatus.ReadOnly = False
        btnUpdate.Enabled = True
        btnDelete.Enabled = True

    End Sub

    Private Sub clear()

        ' Resets both the visible name and the hidden uuid key stored in the Tag.
        txtStatus.Text = ""
        txtStatus.Tag = ""

    End Sub

End Class
