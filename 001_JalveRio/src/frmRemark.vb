''' <summary>
''' Lets the user view or edit the remark held in one column of the focused row of the frmPOS25x
''' grid, optionally building the text from saved remark templates. The caller sets currentCellcol
''' and selectMode before showing the form. On load the template grid is rebuilt and filled from the
''' remark_template table, and btnAdd copies the selected template's text into the box. btnUpdate
''' writes the box back to the focused DataRow at column currentCellcol, asking before it clears or
''' overwrites unless the user has turned off the overwrite prompt.
''' </summary>
Public Class frmRemark
    ''' <summary>
    ''' When False, Load disables update and reset and makes the box read-only, so the form only
    ''' displays the remark.
    ''' </summary>
    Public selectMode As Boolean = True
    ''' <summary>
    ''' Column index into the focused DataRow that btnUpdate writes, so it must be set before Update
    ''' is clicked.
    ''' </summary>
    Public currentCellcol As Integer
    Public currentCellrow As Integer
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim dr As DataRow
        dr = JalveRio.frmPOS25x.gvPOS.GetFocusedDataRow()

        ' An empty box means clearing the remark, which needs OK; on Cancel the row keeps its
        ' value but the form still closes.
        If txtRemark.Text = "" Then
            If MsgBox("Are you sure to clear the remark?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Clear remark") = MsgBoxResult.Ok Then
                dr(currentCellcol) = ""
            End If
        Else
            ' When this saved setting is True, the overwrite prompt is skipped and the text is
            ' written straight away.
            Dim btnOverwriteRemark = JalveRio.WELSALIXAdmin3x.varNeverShowMsgOverwriteRemark
            If btnOverwriteRemark = False Then
                Dim frmTopmostMsg As New frmTopMsgBox
                frmTopmostMsg.Label1.Text = "Are you sure to overwrite the remark?"
                frmTopmostMsg.Label1.Visible = True
                frmTopmostMsg.Timer_autooff.Enabled = False
                frmTopmostMsg.Button1.Visible = True
                frmTopmostMsg.Button1.Text = "Cancel"
                frmTopmostMsg.Button2.Visible = True
                frmTopmostMsg.Button2.Text = "Ok"
                frmTopmostMsg.Button2.Select()
                frmTopmostMsg.chkBox1.Visible = True
                frmTopmostMsg.chkBox1.Text = "Do not show this message again"
                ' ShowDialog blocks until the message form closes, so chkBox1 and clicked are read
                ' only after the user has chosen.
                frmTopmostMsg.ShowDialog()
                ' The suppression is saved even if the user then presses Cancel.
                If frmTopmostMsg.chkBox1.Checked = True Then
                    WELSALIXAdmin3x.varNeverShowMsgOverwriteRemark = True
                    Call WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                End If
                ' Button2 is labelled Ok, so clicked = 2 is the only result that writes the text.
                If frmTopmostMsg.clicked = 2 Then
                    dr(currentCellcol) = txtRemark.Text
                End If
            Else
                dr(currentCellcol) = txtRemark.Text
            End If

        End If
        ' The box is emptied on every exit through Update, as it is in Cancel.
        txtRemark.Text = ""
        Me.Close()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtRemark.Text = ""
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        txtRemark.Text = ""
        Me.Close()
    End Sub

    Private Sub frmRemark_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If selectMode = False Then
            btnUpdate.Enabled = False
            btnReset.Enabled = False
            txtRemark.ReadOnly = True
        Else
            btnUpdate.Enabled = True
            btnReset.Enabled = True
            txtRemark.ReadOnly = False
        End If

        populateRemarkTemplate()

        txtRemark.Focus()

    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        ' The grid is reloaded after the template editor closes so that any edits show at once.
        frmRemarkTemplates.ShowDialog()
        populateRemarkTemplate()
    End Sub

    Private Sub layoutRemarkTemplates()
        ' Clearing both rows and columns first lets this run on every reload without adding the
        ' columns twice.
        dgwRemarks.Rows.Clear()
        dgwRemarks.Columns.Clear()
        'layout datagrid
        dgwRemarks.Columns.Add("no", "No")
        dgwRemarks.Columns("no").Width = 50
        dgwRemarks.Columns.Add("remark_template_uuid", "remark_template_uuid")
        dgwRemarks.Columns("remark_template_uuid").Visible = False
        dgwRemarks.Columns.Add("remark_template_name", "Title")
        dgwRemarks.Columns("remark_template_name").Width = 100
        dgwRemarks.Columns.Add("remark_template_desc", "Remark")
        dgwRemarks.Columns("remark_template_desc").Width = 200
    End Sub

    Private Sub populateRemarkTemplate()

        Dim row As String()
        Dim rowNumber As Integer

        layoutRemarkTemplates()

        Dim cmd As SqlClient.SqlCommand = getCmd()

        'load remark template
        cmd.Connection.Open()
        ' Templates whose offline value is '3' are hidden, and the explicit null test keeps rows
        ' with no offline value, which <> alone would drop.
        cmd.CommandText = "select remark_template_uuid, remark_template_name, remark_template_desc from remark_template where companyid = @companyid and (offline <> '3' or offline is null);"
        cmd.Parameters.AddWithValue("@companyid", CStr(JalveRio.WELSALIX3x.companyid) & "")
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
        ' The No column is a 1-based counter in reader order, so three templates show 1, 2, 3.
        rowNumber = 1
        While dr.Read
            row = New String() {CStr(rowNumber), dr("remark_template_uuid").ToString, dr("remark_template_name").ToString, dr("remark_template_desc").ToString}
            dgwRemarks.Rows.Add(row)
            rowNumber = rowNumber + 1
        End While
        dr.Close()
        cmd.Connection.Close()

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        ' The check guards against an empty template grid. Non-empty text gets the template
        ' appended on a new line, so "A" plus template "B" becomes "A", a line break, then "B".
        If dgwRemarks.Rows.Count > 0 Then
            If txtRemark.Text = "" Then
                txtRemark.Text = dgwRemarks("remark_template_desc", dgwRemarks.CurrentRow.Index).Value.ToString
            Else
                txtRemark.Text = txtRemark.Text & vbNewLine & dgwRemarks("remark_template_desc", dgwRemarks.CurrentRow.Index).Value.ToString
            End If

        End If


    End Sub
End Class
