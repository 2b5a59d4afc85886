''' <summary>
''' Imports items from a CSV file with the columns of the sample (item name, description, mfg
''' code, category, price, cost). Each row is added with inventory3x_cls.newItem, which skips an
''' item name that exists already; the result of each row is shown beside it.
''' </summary>
Public Class frmImportItem

    Private ReadOnly csvColumns As String() = {"itemname", "description", "mfgcode", "category", "price", "cost"}

    Private Sub frmImportItem_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        lblFile.Text = ""
        lblStatus.Text = ""
        dgvImport.Columns.Clear()
        dgvImport.Rows.Clear()
        For Each col As String In csvColumns
            dgvImport.Columns.Add(col, col)
        Next
        dgvImport.Columns.Add("result", "Result")
        dgvImport.Columns("result").ReadOnly = True
        dgvImport.Columns("result").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub btnDownloadCSV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDownloadCSV.Click
        Dim dlg As New SaveFileDialog
        dlg.FileName = "sample_itemlist.csv"
        dlg.Filter = "CSV files (*.csv)|*.csv"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        IO.File.WriteAllText(dlg.FileName, String.Join(",", csvColumns) & vbCrLf & "Sample Item,Sample description,1234567890123,,10.00,6.50" & vbCrLf)
    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectFile.Click
        If OpenFileDlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        lblFile.Text = OpenFileDlg.FileName
        dgvImport.Rows.Clear()
        Try
            Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(OpenFileDlg.FileName)
            parser.TextFieldType = FileIO.FieldType.Delimited
            parser.SetDelimiters(",")
            parser.HasFieldsEnclosedInQuotes = True
            Dim first As Boolean = True
            While Not parser.EndOfData
                Dim fields As String() = parser.ReadFields()
                ' The first line holds the column names.
                If first Then
                    first = False
                    Continue While
                End If
                Dim values(csvColumns.Length) As Object
                For i As Integer = 0 To csvColumns.Length - 1
                    values(i) = If(i < fields.Length, fields(i).Trim, "")
                Next
                values(csvColumns.Length) = ""
                dgvImport.Rows.Add(values)
            End While
            parser.Close()
            lblStatus.Text = dgvImport.Rows.Count & " row(s) read"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Function getCategoryUUID(ByVal category As String) As String
        If category = "" Then Return ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select categoryuuid from itemcategory where category = @category"
        cmd.Parameters.AddWithValue("@category", category)
        Dim uuid As String = Convert.ToString(cmd.ExecuteScalar)
        cmd.Connection.Close()
        Return uuid
    End Function

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        dgvImport.EndEdit()
        Dim added As Integer = 0
        For Each rw As DataGridViewRow In dgvImport.Rows
            If (rw.Cells("itemname").Value & "") = "" Then Continue For
            Try
                Dim it As New clsInventory3x.item
                ' Every text field starts empty rather than Nothing, as the item form leaves them.
                For Each f As Reflection.FieldInfo In GetType(clsInventory3x.item).GetFields()
                    If f.FieldType Is GetType(String) Then f.SetValue(it, "")
                Next
                it.name = qualifySQL(rw.Cells("itemname").Value & "")
                it.desc = qualifySQL(rw.Cells("description").Value & "")
                it.mfgcode = rw.Cells("mfgcode").Value & ""
                it.category = rw.Cells("category").Value & ""
                it.categoryuuid = getCategoryUUID(it.category)
                it.price = Val(rw.Cells("price").Value & "").ToString
                it.cost = Val(rw.Cells("cost").Value & "").ToString
                it.costtype = "Fix Cost"
                it.onhand = "0"
                it.initialonhand = "0"
                it.must_change_price = "0"
                it.must_change_qty = "0"
                Dim ip As clsInventory3x.itemprice
                Dim result As String = inventory3x_cls.newItem(it, False, ip)
                If result <> "" And result.Contains("Error:") = False Then
                    rw.Cells("result").Value = "Added"
                    added += 1
                Else
                    rw.Cells("result").Value = result
                End If
            Catch ex As Exception
                rw.Cells("result").Value = "Error: " & ex.Message
            End Try
        Next
        lblStatus.Text = added & " item(s) added"
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
