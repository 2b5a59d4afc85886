''' <summary>
''' Lets the user browse stored image records, load a local image, save it as a new record, edit or
''' delete records, email one, or pick one and close. populateList rebuilds the grid from
''' img_dll.list_img_table using the search box as filter, and each row carries hidden uuid and path
''' columns that the delete, update, email and select handlers read from the current row. The
''' picture box, its Tag and the name and description boxes are shared working state: opening a file
''' or clicking a row fills them, and saving reads them. selected_loc_img_uuid is set only by the
''' select button, just before the form closes.
''' </summary>
Public Class frmImage
    Public selected_loc_img_uuid As String
    Private Sub tsBtnOpen_Click(sender As Object, e As EventArgs) Handles tsBtnOpen.Click
        OpenFileDlg.Filter = "supported files|*.jpg|Jpeg (*.jpg)|*.jpg"
        If OpenFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            If OpenFileDlg.FileName <> "" Then
                ' Only the exact spellings .jpg, .JPG, .png and .PNG pass; any other extension
                ' returns and leaves the current picture and text boxes unchanged.
                If Not IO.Path.GetExtension(OpenFileDlg.FileName) = ".jpg" And Not IO.Path.GetExtension(OpenFileDlg.FileName) = ".JPG" And Not IO.Path.GetExtension(OpenFileDlg.FileName) = ".png" And Not IO.Path.GetExtension(OpenFileDlg.FileName) = ".PNG" Then
                    Exit Sub
                End If

                Dim fiInfo As New IO.FileInfo(OpenFileDlg.FileName)

                ' Tag and the file-name box hold only the bare file name here; a save replaces
                ' both with the path returned by the copy.
                pic.Tag = System.IO.Path.GetFileName(OpenFileDlg.FileName)
                txtFileName.Text = System.IO.Path.GetFileName(OpenFileDlg.FileName)
                txtImgName.Text = fiInfo.Name
                pic.ImageLocation = OpenFileDlg.FileName
                ' The description is cleared so the new image doesn't carry text over from the
                ' previously shown record.
                txtDesc.Text = ""
            End If
        End If
    End Sub

    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        Dim response As MsgBoxResult
        response = MsgBox("Are you sure you want to save the image as new record?", MsgBoxStyle.YesNo)
        If response = MsgBoxResult.Yes Then
            Dim fi As String
            Dim loc_img_path As String = ""
            fi = generalImgPath + "\" + Now.ToString("yyyy-MM-dd") + "\"
            ' The copy runs only when an image is shown and its file still exists; otherwise
            ' loc_img_path keeps its initial value and that is what gets saved.
            If Not pic.Image Is Nothing AndAlso System.IO.File.Exists(pic.ImageLocation) Then
                ' The target is a per-day folder under generalImgPath named in yyyy-MM-dd form,
                ' and the displayed image width is passed along with it.
                loc_img_path = img_dll.copyPhotoToPOS(pic.ImageLocation.ToString, generalImgPath + "\" + Now.ToString("yyyy-MM-dd") + "\", pic.Image.Width)
            End If
            fi = loc_img_path
            pic.Tag = fi
            txtFileName.Text = fi
            ' The record stores the path returned by the copy, not the location the file was
            ' opened from.
            img_dll.save(txtImgName.Text, txtDesc.Text, pic.Tag.ToString)
            MsgBox("Image saved")

            populateList()
        End If
    End Sub

    Private Sub frmImage_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Assigning a splitter distance that doesn't fit the current size throws; the
            ' exception is swallowed so the list still loads.
            splitImg.SplitterDistance = 124
        Catch ex As Exception

        End Try
        populateList()
    End Sub
    ''' <summary>
    ''' Columns are removed and re-added on every refresh, so the hidden uuid and path columns that
    ''' the handlers look up by name exist after each populate.
    ''' </summary>
    Private Sub layoutDgw()
        dgwImgList.Rows.Clear()
        dgwImgList.Columns.Clear()

        dgwImgList.Columns.Add("no", "no")
        dgwImgList.Columns.Add("FileName", "FileName")
        dgwImgList.Columns.Add("Desc", "Desc")
        dgwImgList.Columns.Add("loc_img_uuid", "loc_img_uuid")
        dgwImgList.Columns.Add("loc_img_path", "loc_img_path")

        dgwImgList.Columns("no").Width = 40
        dgwImgList.Columns("FileName").Width = 110
        dgwImgList.Columns("Desc").Width = 120
        dgwImgList.Columns("loc_img_uuid").Visible = False
        dgwImgList.Columns("loc_img_path").Visible = False

    End Sub
    Private Sub populateList()
        Dim imgList As ArrayList
        imgList = img_dll.list_img_table(txtDescSearch.Text)
        layoutDgw()
        Dim no As Integer = 1
        For Each img In imgList
            Dim ImgLocal As ixlavel.GeneralImage.img_local
            ImgLocal = img
            ' Bound 4 gives five elements, one per column in the order layoutDgw adds them.
            Dim row(4) As String
            row(0) = no.ToString
            row(1) = ImgLocal.img_name
            row(2) = ImgLocal.img_desc
            row(3) = ImgLocal.loc_img_uuid
            row(4) = ImgLocal.loc_img_path

            dgwImgList.Rows.Add(row)
            no = no + 1
        Next
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        populateList()
    End Sub

    Private Sub btnErase_Click(sender As Object, e As EventArgs) Handles btnErase.Click
        ' Only the filter is cleared; the grid keeps its rows until Search is clicked.
        txtDescSearch.Text = ""
    End Sub

    Private Sub tsBtnActuaalView_Click(sender As Object, e As EventArgs) Handles tsBtnActuaalView.Click
        If IO.File.Exists(pic.ImageLocation) Then
            ' Opens the file with the program the shell associates with its type.
            Process.Start(pic.ImageLocation)
        End If
    End Sub

    Private Sub dgwImgList_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwImgList.CellClick
        ' The picture loads from the stored full path, while Tag and the file-name box get only
        ' its bare file name.
        Dim fi As String = dgwImgList.Item("loc_img_path", dgwImgList.CurrentRow.Index).Value
        pic.Tag = System.IO.Path.GetFileName(fi)
        txtFileName.Text = System.IO.Path.GetFileName(fi)
        txtDesc.Text = dgwImgList.Item("Desc", dgwImgList.CurrentRow.Index).Value
        txtImgName.Text = dgwImgList.Item("FileName", dgwImgList.CurrentRow.Index).Value

        pic.ImageLocation = fi
    End Sub

    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        Dim response As MsgBoxResult
        response = MsgBox("Are you sure you want to delete the image?", MsgBoxStyle.YesNo)
        If response = MsgBoxResult.Yes Then
            ' Deletion needs two Yes answers; a No on either prompt leaves the record and grid
            ' untouched.
            Dim response2 As MsgBoxResult = MsgBox("Please reconfirm to delete the image? The process cannot be recover!", MsgBoxStyle.YesNo)
            If response2 = MsgBoxResult.Yes Then
                Dim loc_img_uuid As String = dgwImgList.Item("loc_img_uuid", dgwImgList.CurrentRow.Index).Value
                img_dll.delete(loc_img_uuid)
                MsgBox("Image deleted")
                populateList()
            End If
        End If
    End Sub

    Private Sub tsBtnUpdate_Click(sender As Object, e As EventArgs) Handles tsBtnUpdate.Click
        Dim loc_img_uuid As String = dgwImgList.Item("loc_img_uuid", dgwImgList.CurrentRow.Index).Value
        ' Only name and description change; the file and stored path stay, and the grid shows the
        ' old values until the next refresh.
        img_dll.update(loc_img_uuid, txtImgName.Text, txtDesc.Text)
        MsgBox("Image updated")
    End Sub

    Private Sub tsBtnEmail_Click(sender As Object, e As EventArgs) Handles tsBtnEmail.Click
        Dim loc_img_uuid As String = dgwImgList.Item("loc_img_uuid", dgwImgList.CurrentRow.Index).Value
        Dim img_path_local, img_desc As String
        ' Path and description are fetched by uuid rather than read from the grid columns.
        img_path_local = img_dll.getImg_path_local(loc_img_uuid)
        img_desc = img_dll.getImg_desc(loc_img_uuid)

        frmiSMSEmail_widget.txtAttachment1.Text = img_path_local
        Dim HtmlString As String
        HtmlString = "<HTML><BODY contentEditable='true'>Image send on " + Now.ToString("yyyy-MM-dd") + " <br/>" + img_desc + "</BODY></HTML>"
        ' reset_text is False only while the widget is shown modally and is set back to True after
        ' ShowDialog returns.
        frmiSMSEmail_widget.reset_text = False
        frmiSMSEmail_widget.HtmlEditor1.HTMLText = HtmlString
        frmiSMSEmail_widget.txtSubject.Text = "Image send on " + Now.ToString("yyyy-MM-dd")
        frmiSMSEmail_widget.ShowDialog()
        frmiSMSEmail_widget.reset_text = True
    End Sub

    Private Sub tsBtnSelect_Click(sender As Object, e As EventArgs) Handles tsBtnSelect.Click
        Dim loc_img_uuid As String = dgwImgList.Item("loc_img_uuid", dgwImgList.CurrentRow.Index).Value
        ' A caller reads this field after the form closes; it stays unset if the form is closed
        ' any other way.
        selected_loc_img_uuid = loc_img_uuid
        Me.Close()
    End Sub
End Class
