' Manages receipt header records in the pos_header table for the current company: it lists them in
' a grid, loads a clicked row into the edit fields, and inserts, updates or marks them deleted.
' populateReceiptHeader rebuilds the grid from the database after every change.
' selectedReceiptHeaderuuid ties a grid row to the update and delete actions. Each header can have
' one JPEG whose bare file name is stored in imagepath, while the file itself is copied into the
' custom_header folder under generalImgPath. Rows are never physically removed: offline is set to
' '1' on insert, '2' on update and '3' on delete, and rows marked '3' are left out of the listing.
Imports System.Data.SqlClient
Imports System.IO

Public Class frmReceiptHeader
    ''' <summary>
    ''' Set to True while populateReceiptHeader rebuilds the grid, and back to False when it
    ''' finishes.
    ''' </summary>
    Private populatingReceiptHeaders As Boolean = False
    ''' <summary>
    ''' Key of the header being edited. An empty string means nothing is selected, and then update
    ''' and delete do nothing. It is set by a cell click or a save, and reset by clear.
    ''' </summary>
    Private selectedReceiptHeaderuuid As String = ""

    Private Sub frmReceiptHeader_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' clear runs before the grid loads so the form opens with blank fields, no selection and
        ' the "Tax Invoice" label.
        clear()
        populateReceiptHeader()
    End Sub

    ''' <summary>
    ''' Drops and recreates every column on each call, so it can be run again after any save, update
    ''' or delete. Columns are added in the same order as the string array built per row below,
    ''' because Rows.Add fills cells by position.
    ''' </summary>
    Private Sub populateReceiptHeader()
        populatingReceiptHeaders = True
        dgwReceiptHeaders.Rows.Clear()
        dgwReceiptHeaders.Columns.Clear()
        dgwReceiptHeaders.Columns.Add("pos_headeruuid", "pos_headeruuid")
        dgwReceiptHeaders.Columns.Add("pos_header_name", "pos_header_name")
        dgwReceiptHeaders.Columns.Add("pos_receipt_label", "pos_receipt_label")
        dgwReceiptHeaders.Columns.Add("pos_header_default", "pos_header_default")
        dgwReceiptHeaders.Columns.Add("pos_line1", "pos_line1")
        dgwReceiptHeaders.Columns.Add("pos_line2", "pos_line2")
        dgwReceiptHeaders.Columns.Add("pos_line3", "pos_line3")
        dgwReceiptHeaders.Columns.Add("pos_line4", "pos_line4")
        dgwReceiptHeaders.Columns.Add("pos_line5", "pos_line5")
        dgwReceiptHeaders.Columns.Add("pos_line6", "pos_line6")
        dgwReceiptHeaders.Columns.Add("imagepath", "imagepath")

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' coalesce turns a NULL default into 0, which shows as "No". The offline filter hides rows
        ' soft-deleted with '3' but keeps rows whose offline is NULL.
        cmd.CommandText = "select pos_headeruuid, pos_line1, pos_line2, pos_line3, pos_line4, pos_line5, pos_line6, imagepath, pos_header_name, pos_receipt_label, coalesce(pos_header_default, 0) as pos_header_default from pos_header where companyid = @companyid and (offline != '3' or offline is null);"
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        Dim sdr As SqlDataReader = cmd.ExecuteReader()
        While sdr.Read
            ' Only a default value of exactly "1" becomes "Yes". For example, 0 or a NULL that was
            ' coalesced to 0 both show "No".
            Dim row As String() = New String() {sdr("pos_headeruuid").ToString, sdr("pos_header_name").ToString, sdr("pos_receipt_label").ToString, If(sdr("pos_header_default").ToString = "1", "Yes", "No"), sdr("pos_line1").ToString, sdr("pos_line2").ToString, sdr("pos_line3").ToString, sdr("pos_line4").ToString, sdr("pos_line5").ToString, sdr("pos_line6").ToString, sdr("imagepath").ToString}
            dgwReceiptHeaders.Rows.Add(row)
        End While
        sdr.Close()
        cmd.Connection.Close()

        ' The key column stays in the grid but hidden, because the click handler and the reselect
        ' loops look up rows by its value.
        dgwReceiptHeaders.Columns("pos_headeruuid").HeaderText = "pos_headeruuid"
        dgwReceiptHeaders.Columns("pos_headeruuid").Width = 130
        dgwReceiptHeaders.Columns("pos_headeruuid").ReadOnly = False
        dgwReceiptHeaders.Columns("pos_headeruuid").Visible = False

        dgwReceiptHeaders.Columns("pos_header_name").HeaderText = "Name"
        dgwReceiptHeaders.Columns("pos_header_name").Width = 150
        dgwReceiptHeaders.Columns("pos_header_name").ReadOnly = True

        dgwReceiptHeaders.Columns("pos_receipt_label").HeaderText = "Receipt Label"
        dgwReceiptHeaders.Columns("pos_receipt_label").Width = 150
        dgwReceiptHeaders.Columns("pos_receipt_label").ReadOnly = True

        dgwReceiptHeaders.Columns("pos_header_default").HeaderText = "Default"
        dgwReceiptHeaders.Columns("pos_header_default").Width = 50
        dgwReceiptHeaders.Columns("pos_header_default").ReadOnly = True
        dgwReceiptHeaders.Columns("pos_header_default").Visible = True

        dgwReceiptHeaders.Columns("pos_line1").HeaderText = "Line 1"
        dgwReceiptHeaders.Columns("pos_line1").Width = 150
        dgwReceiptHeaders.Columns("pos_line1").ReadOnly = True

        dgwReceiptHeaders.Columns("pos_line2").HeaderText = "Line 2"
        dgwReceiptHeaders.Columns("pos_line2").Width = 150
        dgwReceiptHeaders.Columns("pos_line2").ReadOnly = True

        dgwReceiptHeaders.Columns("pos_line3").HeaderText = "Line 3"
        dgwReceiptHeaders.Columns("pos_line3").Width = 150
        dgwReceiptHeaders.Columns("pos_line3").ReadOnly = True

        dgwReceiptHeaders.Columns("pos_line4").HeaderText = "Line 4"
        dgwReceiptHeaders.Columns("pos_line4").Width = 150
        dgwReceiptHeaders.Columns("pos_line4").ReadOnly = True

        dgwReceiptHeaders.Columns("pos_line5").HeaderText = "Line 5"
        dgwReceiptHeaders.Columns("pos_line5").Width = 150
        dgwReceiptHeaders.Columns("pos_line5").ReadOnly = True

        dgwReceiptHeaders.Columns("pos_line6").HeaderText = "Line 6"
        dgwReceiptHeaders.Columns("pos_line6").Width = 150
        dgwReceiptHeaders.Columns("pos_line6").ReadOnly = True

        ' imagepath holds only a file name. Callers prefix it with generalImgPath &
        ' "\custom_header\" to find the file.
        dgwReceiptHeaders.Columns("imagepath").HeaderText = "imagepath"
        dgwReceiptHeaders.Columns("imagepath").Width = 150
        dgwReceiptHeaders.Columns("imagepath").ReadOnly = True
        dgwReceiptHeaders.Columns("imagepath").Visible = False

        populatingReceiptHeaders = False
    End Sub

    ''' <summary>
    ''' Copies every field of the clicked row into the edit controls by column name and makes that
    ''' row's key the current selection. The Default text "Yes" maps to checked and anything else to
    ''' unchecked.
    ''' </summary>
    Private Sub dgwReceiptHeaders_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwReceiptHeaders.CellClick
        selectedReceiptHeaderuuid = dgwReceiptHeaders("pos_headeruuid", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        txtPosHeaderName.Text = dgwReceiptHeaders("pos_header_name", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        txtPosReceiptLabel.Text = dgwReceiptHeaders("pos_receipt_label", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        chkSetDefault.Checked = If(dgwReceiptHeaders("pos_header_default", dgwReceiptHeaders.CurrentRow.Index).Value.ToString = "Yes", 1, 0)
        txtHeaderLine1.Text = dgwReceiptHeaders("pos_line1", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        txtHeaderLine2.Text = dgwReceiptHeaders("pos_line2", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        txtHeaderLine3.Text = dgwReceiptHeaders("pos_line3", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        txtHeaderLine4.Text = dgwReceiptHeaders("pos_line4", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        txtHeaderLine5.Text = dgwReceiptHeaders("pos_line5", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        txtHeaderLine6.Text = dgwReceiptHeaders("pos_line6", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        PB1.SizeMode = PictureBoxSizeMode.StretchImage

        ' For example, imagepath "logo.jpg" is looked up as generalImgPath\custom_header\logo.jpg.
        ' If the name is empty or the file is missing, the noPhoto resource is shown instead.
        If dgwReceiptHeaders("imagepath", dgwReceiptHeaders.CurrentRow.Index).Value.ToString <> "" And File.Exists(generalImgPath & "\custom_header\" & dgwReceiptHeaders("imagepath", dgwReceiptHeaders.CurrentRow.Index).Value.ToString) Then
            PB1.ImageLocation = generalImgPath & "\custom_header\" & dgwReceiptHeaders("imagepath", dgwReceiptHeaders.CurrentRow.Index).Value.ToString
        Else
            PB1.Image = My.Resources.noPhoto
        End If

    End Sub

    ''' <summary>
    ''' Always inserts a new row with a freshly generated GUID, whatever is currently selected, so
    ''' editing a clicked row and pressing Save creates a copy rather than changing that row.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The checkbox becomes 1 or 0 and is sent as a string, which matches the "1" test used
        ' when the grid is loaded.
        Dim defaultval As Integer = 0
        If chkSetDefault.Checked Then
            defaultval = 1
        End If

        Dim sql As String = ""
        Dim newguid As Guid = Guid.NewGuid
        Dim newuuid As String = newguid.ToString
        sql = "insert into pos_header(pos_headeruuid, companyid, pos_line1, pos_line2, pos_line3, pos_line4, pos_line5, imagepath, create_date, pos_header_name, pos_receipt_label, pos_line6, pos_header_default, offline) values(@uuid, @companyid, @line1, @line2, @line3, @line4, @line5, @imagepath, @createdate, @name, @label, @line6, @default, '1');"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@uuid", newuuid)
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@line1", txtHeaderLine1.Text)
        cmd.Parameters.AddWithValue("@line2", txtHeaderLine2.Text)
        cmd.Parameters.AddWithValue("@line3", txtHeaderLine3.Text)
        cmd.Parameters.AddWithValue("@line4", txtHeaderLine4.Text)
        cmd.Parameters.AddWithValue("@line5", txtHeaderLine5.Text)
        cmd.Parameters.AddWithValue("@imagepath", txtPic1.Text)
        cmd.Parameters.AddWithValue("@createdate", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@name", txtPosHeaderName.Text)
        cmd.Parameters.AddWithValue("@label", txtPosReceiptLabel.Text)
        cmd.Parameters.AddWithValue("@line6", txtHeaderLine6.Text)
        cmd.Parameters.AddWithValue("@default", CStr(defaultval))
        ' A failed insert only shows a message. The image copy and the grid reload still run
        ' afterwards.
        Try
            cmd.ExecuteNonQuery()
            MsgBox("Receipt header inserted")
        Catch ex As Exception
            MsgBox("Receipt header insert failed")
        End Try
        cmd.Connection.Close()

        'copy file to image folder. may be an issue on ms app
        Try
            ' ImageLocation still holds the full path chosen in btnPic1_Click, so the source file
            ' is copied into custom_header. Any exception here is swallowed.
            If PB1.Image IsNot Nothing And File.Exists(PB1.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(PB1.ImageLocation.ToString, 0, generalImgPath & "\custom_header")
            End If
        Catch ex As Exception

        End Try

        ' The grid is rebuilt before the loop below, so the new row exists and can be found by its
        ' key.
        populateReceiptHeader()

        selectedReceiptHeaderuuid = newuuid

        For i As Integer = 0 To dgwReceiptHeaders.RowCount - 1
            If Trim(dgwReceiptHeaders("pos_headeruuid", i).Value.ToString) = newuuid Then
                ' Column 0 is the hidden key column, and a DataGridView cannot make an invisible
                ' cell current, so the first visible column, Name, is used.
                dgwReceiptHeaders.CurrentCell = dgwReceiptHeaders.Rows(i).Cells(1)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Overwrites every editable field of the selected row and sets offline to '2'. It does nothing
    ''' when no row has been selected.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        If selectedReceiptHeaderuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim defaultval As Integer = 0
            If chkSetDefault.Checked Then
                defaultval = 1
            End If
            Dim sql As String = ""
            sql = "update pos_header set pos_line1 = @line1, pos_line2 = @line2, pos_line3 = @line3, pos_line4 = @line4, pos_line5 = @line5, imagepath = @imagepath, pos_header_name = @name, pos_receipt_label = @label, pos_line6 = @line6, pos_header_default = @default, offline = '2' where pos_headeruuid = @uuid;"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@line1", txtHeaderLine1.Text)
            cmd.Parameters.AddWithValue("@line2", txtHeaderLine2.Text)
            cmd.Parameters.AddWithValue("@line3", txtHeaderLine3.Text)
            cmd.Parameters.AddWithValue("@line4", txtHeaderLine4.Text)
            cmd.Parameters.AddWithValue("@line5", txtHeaderLine5.Text)
            cmd.Parameters.AddWithValue("@imagepath", txtPic1.Text)
            cmd.Parameters.AddWithValue("@name", txtPosHeaderName.Text)
            cmd.Parameters.AddWithValue("@label", txtPosReceiptLabel.Text)
            cmd.Parameters.AddWithValue("@line6", txtHeaderLine6.Text)
            cmd.Parameters.AddWithValue("@default", CStr(defaultval))
            cmd.Parameters.AddWithValue("@uuid", selectedReceiptHeaderuuid)
            Try
                cmd.ExecuteNonQuery()
                MsgBox("Receipt header updated")
            Catch ex As Exception
                MsgBox("Receipt header update failed")
            End Try
            cmd.Connection.Close()

            'copy file to image folder. may be an issue on ms app
            Try
                If PB1.Image IsNot Nothing And File.Exists(PB1.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(PB1.ImageLocation.ToString, 0, generalImgPath & "\custom_header")
                End If
            Catch ex As Exception

            End Try

            ' Reloading clears the grid, so the edited row is found again by its key and made
            ' current.
            populateReceiptHeader()
            For i As Integer = 0 To dgwReceiptHeaders.RowCount - 1
                If Trim(dgwReceiptHeaders("pos_headeruuid", i).Value.ToString) = selectedReceiptHeaderuuid Then
                    dgwReceiptHeaders.CurrentCell = dgwReceiptHeaders.Rows(i).Cells(1)
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Refuses to delete a header while any pos row that is not soft-deleted still references it.
    ''' Otherwise it marks the header with offline '3' instead of removing it.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If selectedReceiptHeaderuuid <> "" Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sql As String = ""

            sql = "select count(pos_headeruuid) from pos where pos_headeruuid = @uuid and (offline != '3' or offline is null);"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@uuid", selectedReceiptHeaderuuid)
            ' ExecuteScalar returns the count as a single value. A count of 0 lets the delete go
            ' ahead.
            Dim recCount As Integer = CInt(cmd.ExecuteScalar())
            If recCount > 0 Then
                MsgBox("Receipt header is in use and cannot be deleted")
            Else
                ' The same command is reused, so the @uuid parameter added for the count also
                ' binds this update.
                sql = "update pos_header set offline = '3' where pos_headeruuid = @uuid;"
                cmd.CommandText = sql
                Try
                    cmd.ExecuteNonQuery()
                    MsgBox("Receipt header deleted")
                    populateReceiptHeader()
                    txtHeaderLine1.Text = ""
                Catch ex As Exception
                    MsgBox("Receipt header delete failed")
                End Try
            End If

            cmd.Connection.Close()

        End If
    End Sub

    Private Sub btnOpenPhoto1_Click(sender As Object, e As EventArgs) Handles btnOpenPhoto1.Click
        ' The path comes from the grid's current row, not from txtPic1, so a newly picked image
        ' can't be opened until it has been saved. Process.Start opens the file with the shell's
        ' default handler.
        If File.Exists(generalImgPath & "\custom_header\" & dgwReceiptHeaders("imagepath", dgwReceiptHeaders.CurrentRow.Index).Value.ToString) Then
            Process.Start(generalImgPath & "\custom_header\" & dgwReceiptHeaders("imagepath", dgwReceiptHeaders.CurrentRow.Index).Value.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Accepts only files whose extension is exactly ".jpg" or ".JPG". For example, ".Jpg" or
    ''' ".jpeg" returns without any change.
    ''' </summary>
    Private Sub btnPic1_Click(sender As Object, e As EventArgs) Handles btnPic1.Click
        OpenFileDlg.Filter = "supported files|*.jpg|" & "Jpeg (*.jpg)|*.jpg"
        If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                'check file type
                If Path.GetExtension(OpenFileDlg.FileName) <> ".jpg" And Path.GetExtension(OpenFileDlg.FileName) <> ".JPG" Then
                    Exit Sub
                End If
                ' Only the file name goes into txtPic1, and that is what Save and Update write to
                ' imagepath. The full path stays in ImageLocation for the copy step.
                txtPic1.Text = Path.GetFileName(OpenFileDlg.FileName)
                PB1.ImageLocation = OpenFileDlg.FileName

            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the form to a blank new-header state with no selection, and "Tax Invoice" as the
    ''' default receipt label.
    ''' </summary>
    Private Sub clear()
        selectedReceiptHeaderuuid = ""
        txtPosHeaderName.Text = ""
        chkSetDefault.Checked = False
        txtPosReceiptLabel.Text = "Tax Invoice"
        txtHeaderLine1.Text = ""
        txtHeaderLine2.Text = ""
        txtHeaderLine3.Text = ""
        txtHeaderLine4.Text = ""
        txtHeaderLine5.Text = ""
        txtHeaderLine6.Text = ""
        txtPic1.Text = ""
        PB1.Image = My.Resources.noPhoto
    End Sub
End Class
