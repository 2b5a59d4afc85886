''' <summary>
''' Lists the .jpg and .png images at the top level of a chosen folder, runs OCR on each one, and
''' collects the recognized text with file details, the chosen salesperson and the chosen customer
''' into a result grid. It can save those results to the file_document and file_document_excerpt
''' tables and then push them in a background upload. Load must run first, because it adds the
''' columns of tblFiles and tblscanned that showfiles, check_file_name, OcrInvoke and savedb read
''' and write by name. The folder grid is bound to the same tblFiles instance that OcrInvoke indexes
''' by row number, so both rely on the same row order. Window size, state and splitter position are
''' restored from frm_setting on load and written back on close.
''' </summary>
Public Class frmDocScan
    ''' <summary>
    ''' Set by buttonCancel and cleared at the start of btnGetInfo; the per-file loop, OcrInvoke and
    ''' the direct path of ocr_Progress all check it.
    ''' </summary>
    Dim cancel As Boolean
    Dim selecting As Boolean
    ''' <summary>
    ''' btnGetInfo tests only whether both Width and Height are non-zero to choose between a picture
    ''' region and the whole image, and it resets the size after the first use.
    ''' </summary>
    Private selection As Rectangle
    Private tblscanned As New DataTable
    Private tblFiles As New DataTable
    ''' <summary>
    ''' True from Load until Shown, so chkSkipDuplicate_Click does not write config while the saved
    ''' value is applied to the checkbox.
    ''' </summary>
    Private loading As Boolean
    ''' <summary>
    ''' Set to 1 when an upload thread is started, and set back to 0 by tSync_Tick when it reports
    ''' completion, so "Upload done." is shown once per upload.
    ''' </summary>
    Dim threadrun As Integer = 0
    Dim dbsync As System.Threading.Thread
    Private oldBackColor As Color
    ''' <summary>
    ''' The folder is listed as soon as the dialog closes. Column captions and visibility are
    ''' applied only by btnRefresh or btnGetInfo through layoutFile.
    ''' </summary>
    Private Sub btnSelectFolder_Click(sender As Object, e As EventArgs) Handles btnSelectFolder.Click
        Dim fd As New FolderBrowserDialog
        fd.ShowDialog()
        txtScannedFolder.Text = fd.SelectedPath
        Dim dt As DataTable = showfiles(txtScannedFolder.Text)
        gcScannedFolder.DataSource = dt
    End Sub
    ''' <summary>
    ''' Returns Nothing for an empty path; otherwise clears and refills the single shared tblFiles,
    ''' so every call returns the same table instance. Only top-level entries are enumerated, and
    ''' the remark and duplicated cells are left empty until check_file_name marks them.
    ''' </summary>
    Function showfiles(path As String) As DataTable
        If path = "" Then Return Nothing
        tblFiles.Clear()
        Dim di As New IO.DirectoryInfo(path)
        Dim dra As IO.FileSystemInfo
        For Each dra In di.EnumerateFileSystemInfos
            If (dra.Attributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
                System.Console.WriteLine(dra.FullName & " is a directory")
            Else
                System.Console.WriteLine(dra.FullName & " is a file")
                ' EndsWith is case-sensitive here, so only these four spellings match; for example
                ' "scan.Jpg" or "scan.jpeg" is skipped.
                If dra.FullName.EndsWith(".jpg") Or dra.FullName.EndsWith(".png") Or dra.FullName.EndsWith(".PNG") Or dra.FullName.EndsWith(".JPG") Then
                    Dim dr As DataRow
                    dr = tblFiles.NewRow()
                    dr("path") = dra.FullName
                    dr("filename") = dra.Name
                    dr("ext") = dra.Extension
                    ' The file's creation time is stored, not its last write time, and it is
                    ' converted to text because the column has no declared type.
                    dr("filedate") = dra.CreationTime
                    Dim f As System.IO.FileInfo
                    f = New IO.FileInfo(dra.FullName)
                    ' Length is in bytes, and the column stores it as text; check_file_name later
                    ' compares that text against file_size.
                    dr("size") = f.Length
                    tblFiles.Rows.Add(dr)

                End If
            End If

        Next
        Return tblFiles
    End Function
    ''' <summary>
    ''' Every column is hidden first, so any field not named below stays hidden. path is hidden but
    ''' still gets a Contains auto-filter.
    ''' </summary>
    Private Sub layoutFile()
        Dim row As String = ""
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvScannedFolder.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "path"
                    col.Caption = "Path"
                    col.Visible = False
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "filename"
                    col.Caption = "filename"
                    col.Visible = True
                Case "ext"
                    col.Caption = "ext"
                    col.Visible = False
                    col.Width = 50
                Case "size"
                    col.Caption = "size"
                    col.Visible = True
                Case "filedate"
                    col.Caption = "filedate"
                    col.Visible = True
                Case "duplicated"
                    col.Caption = "dup"
                    col.Visible = True
                    col.Width = 50
                Case "remark"
                    col.Caption = "Remark"
                    col.Visible = True

            End Select
        Next
    End Sub
    ''' <summary>
    ''' Same scheme as layoutFile, for the result grid. adminuuid and customeruuid are not listed,
    ''' so they stay hidden while admin and customer show.
    ''' </summary>
    Private Sub layoutScanned()
        Dim row As String = ""
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvResult.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "path"
                    col.Caption = "Path"
                    col.Visible = False
                    col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
                Case "filename"
                    col.Caption = "filename"
                    col.Visible = True
                Case "ext"
                    col.Caption = "ext"
                    col.Visible = False
                    col.Width = 50
                Case "size"
                    col.Caption = "size"
                    col.Visible = True
                Case "filedate"
                    col.Caption = "filedate"
                    col.Visible = True
                Case "duplicated"
                    col.Caption = "dup"
                    col.Visible = True
                    col.Width = 50
                Case "remark"
                    col.Caption = "Remark"
                    col.Visible = True
                Case "excerpt"
                    col.Caption = "Excerpt"
                    col.Visible = True
                Case "admin"
                    col.Caption = "Admin"
                    col.Visible = True
                Case "customer"
                    col.Caption = "Customer"
                    col.Visible = True

            End Select
        Next
    End Sub

    Private Sub gvScannedFolder_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvScannedFolder.CustomDrawRowIndicator
        ' Negative handles belong to special rows and are skipped; data rows show a 1-based
        ' number, so handle 0 displays "1".
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Dim dt As DataTable = showfiles(txtScannedFolder.Text)
        gcScannedFolder.DataSource = dt
        layoutFile()
    End Sub

    ''' <summary>
    ''' DirectCast needs the grid source to be a DataTable or Nothing, and an empty source ends the
    ''' method. The OCR engine is activated only once, with its data files expected in the
    ''' application's base directory.
    ''' </summary>
    Private Sub btnGetInfo_Click(sender As Object, e As EventArgs) Handles btnGetInfo.Click

        Dim dtToRead As DataTable = DirectCast(gcScannedFolder.DataSource, DataTable)
        If dtToRead Is Nothing Then Return
        Dim i As Integer
        Cursor.Current = Cursors.WaitCursor
        cancel = False
        Me.txtExcerpt.Clear()
        If Not ocr.Active Then
            ocr.DataPath = System.AppDomain.CurrentDomain.BaseDirectory
            ocr.Active = True
        End If
        layoutFile()
        Dim ext As String, filename As String, filedate As String
        Dim selLeft, selTop, selRight, selBottom As Integer

        ' Duplicates are marked before recognition so the duplicated flag is copied into each
        ' scanned row, where savedb uses it together with chkSkipDuplicate.
        check_file_name()
        For i = 0 To dtToRead.Rows.Count - 1
            If cancel Then Exit For
            Dim currentrow As DataRow = dtToRead.Rows(i)
            ' These casts from row cells to String assume the cells hold values; rows built by
            ' showfiles always fill path, filename, ext and filedate.
            Dim picpath As String = currentrow.Item("path")
            filename = currentrow.Item("filename")
            ext = currentrow.Item("ext")
            filedate = currentrow.Item("filedate")
            ' Image.FromFile keeps the file open for as long as the Image object lives.
            Dim img As Image = Image.FromFile(picpath)
            ocr.Picture = img
            ' A region is applied only when a selection with a non-zero size exists. Its width and
            ' height come from right minus left and bottom minus top; for example, left 10 and
            ' right 110 give a width of 100.
            If (selection.Width <> 0) And (selection.Height <> 0) Then
                selection.Width = 0
                selection.Height = 0
                progressBar.Value = 0
                ocr.PictureLeft = selLeft
                ocr.PictureTop = selTop
                ocr.PictureWidth = selRight - ocr.PictureLeft
                ocr.PictureHeight = selBottom - ocr.PictureTop

            Else
                selection.X = selection.Y = ocr.PictureLeft = ocr.PictureTop = ocr.PictureWidth = ocr.PictureHeight = 0
            End If
            ' Recognition runs synchronously, one image after another, and i is the row index that
            ' OcrInvoke uses to find the matching tblFiles row.
            Start(i)
        Next

    End Sub

#Region "Methods"

    Public Delegate Sub OcrDelegate(i As Integer)
    Public Delegate Sub ProgressDelegate(ByVal progress As Int32)

    ''' <summary>
    ''' Recognize blocks until OCR finishes. When called from the UI thread, as btnGetInfo does,
    ''' OcrInvoke runs directly with the row index.
    ''' </summary>
    Private Sub Start(i As Integer)
        ocr.Recognize()
        ' Invoke.
        If Me.InvokeRequired Then
            Dim orcDel As New OcrDelegate(AddressOf OcrInvoke)
            Me.Invoke(orcDel, Nothing)
        Else
            OcrInvoke(i)
        End If
    End Sub

    ''' <summary>
    ''' Invoke OCR.
    ''' </summary>
    Private Sub OcrInvoke(i As Integer)
        Try

            ' A cancelled file adds no result row, but the Finally block still restores the
            ' cursor.
            If Not cancel Then
                Me.progressBar.Value = 100
                ' LF-only breaks are widened to CRLF so the TextBox shows line breaks. txtExcerpt
                ' builds up the text of every file since btnGetInfo last cleared it.
                Dim ftext As String = ocr.Text.Replace(vbLf, vbCrLf)
                Me.txtExcerpt.Text = Me.txtExcerpt.Text & vbCrLf & ftext
                Dim drTable As System.Data.DataRow
                ' Reads tblFiles directly rather than the grid source, so i must point at the same
                ' row in both; showfiles makes them the same table.
                drTable = tblFiles.Rows(i)
                Dim customeruuid As String = ""
                Dim newRow As DataRow
                ' An empty Tag (no customer picked through btnCustomer) stores an empty customer
                ' uuid.
                If txtcustomer.Tag = Nothing Then
                    customeruuid = ""
                Else
                    customeruuid = txtcustomer.Tag.ToString
                End If

                ' The salesperson and customer are captured when each file is recognized, so
                ' changing them later does not alter rows already added.
                newRow = tblscanned.NewRow
                newRow.Item("path") = drTable("path")
                newRow.Item("filename") = drTable("filename")
                newRow.Item("ext") = drTable("ext")
                newRow.Item("size") = drTable("size")
                newRow.Item("filedate") = drTable("filedate")
                newRow.Item("remark") = drTable("remark")
                newRow.Item("duplicated") = drTable("duplicated")
                newRow.Item("excerpt") = ftext
                newRow.Item("admin") = cboSalesPerson.Text
                newRow.Item("adminuuid") = cboSalesPerson.SelectedValue
                newRow.Item("customer") = txtcustomer.Text
                newRow.Item("customeruuid") = customeruuid

                tblscanned.Rows.Add(newRow)
                progressBar.Value = 0
            End If
            ' Cursor.
        Finally
            ' Runs after every file, so the wait cursor set in btnGetInfo is reset after the first
            ' image.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Invoke progress bar.
    ''' </summary>
    Private Sub ProgressInvoke(ByVal progress As Int32)
        progressBar.Value = progress
    End Sub


    ''' <summary>
    ''' Only the UI-thread branch hands the cancel flag back through e.Cancel; the marshalled branch
    ''' only updates the bar.
    ''' </summary>
    Private Sub ocr_Progress(ByVal sender As Object, e As Winsoft.Ocr.ProgressEventArgs) Handles ocr.Progress
        If Me.progressBar.InvokeRequired Then
            Dim d As New ProgressDelegate(AddressOf ProgressInvoke)
            Me.Invoke(d, New Object() {e.Progress})
        Else
            ProgressInvoke(e.Progress)
            e.Cancel = Me.cancel

        End If
    End Sub


#End Region

    ''' <summary>
    ''' Stores the scan folder in company config, then upserts this form's frm_setting row. It reads
    ''' first and updates if a row exists, otherwise inserts. WindowState is written as its integer
    ''' value.
    ''' </summary>
    Private Sub frmDocScan_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim c As New clsCompany
        c.setConfig("DOCSCANFOLDER", txtScannedFolder.Text)
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        Dim frmname As String = "frmDocScan"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frmname & "'"
        Dim dataReader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        If dataReader.Read() Then
            Dim wst As Integer = dataReader("windows_state")
            ' The reader is closed before the same command runs ExecuteNonQuery on the shared
            ' connection.
            dataReader.Close()
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "'," _
                & " frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frmname & "'"
            cmd.ExecuteNonQuery()
        Else
            dataReader.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & frmname & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','" & SplitContainer1.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Restores window state and size, then the splitter only when the stored value is positive.
    ''' Val turns an empty or "0" value into 0, which leaves the designer default in place.
    ''' </summary>
    Private Sub frmDocScan_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        loading = True
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        Dim frmname As String = "frmDocScan"
        cmd.CommandText = "Select windows_state, frm_width, frm_height, spliter1, spliter2 from frm_setting where frm_name='" & frmname & "'"
        Dim dataReader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        If dataReader.Read() Then
            Dim wst As Integer = dataReader("windows_state")
            Me.WindowState = wst
            Me.Width = dataReader("frm_width")
            Me.Height = dataReader("frm_height")
            If Val(dataReader("spliter1").ToString) > 0 Then
                SplitContainer1.SplitterDistance = Val(dataReader("spliter1"))
            End If
        End If
        dataReader.Close()
        Dim myComp As New clsCompany
        Dim skipdup As String = myComp.getConfig("DOCSCANSKIPDUPLICATE")
        chkSkipDuplicate.SuspendLayout()
        ' Only the exact string "True", as written by chkSkipDuplicate_Click, checks the box; any
        ' other value, including a missing one, unchecks it.
        If skipdup = "True" Then
            chkSkipDuplicate.Checked = True
        Else
            chkSkipDuplicate.Checked = False
        End If
        chkSkipDuplicate.ResumeLayout()
        Dim scanpath As String = myComp.getConfig("DOCSCANFOLDER")
        txtScannedFolder.Text = scanpath
        ' Columns are added without a type, so they are all String columns and values such as size
        ' and filedate are stored as text.
        tblscanned.Columns.Add("path")
        tblscanned.Columns.Add("filename")
        tblscanned.Columns.Add("ext")
        tblscanned.Columns.Add("size")
        tblscanned.Columns.Add("filedate")
        tblscanned.Columns.Add("remark")
        tblscanned.Columns.Add("duplicated")
        tblscanned.Columns.Add("excerpt")
        tblscanned.Columns.Add("admin")
        tblscanned.Columns.Add("adminuuid")
        tblscanned.Columns.Add("customer")
        tblscanned.Columns.Add("customeruuid")

        tblFiles.Columns.Add("path")
        tblFiles.Columns.Add("filename")
        tblFiles.Columns.Add("ext")
        tblFiles.Columns.Add("size")
        tblFiles.Columns.Add("filedate")
        tblFiles.Columns.Add("remark")
        tblFiles.Columns.Add("duplicated")

        ' Binding the result grid to tblscanned makes rows added by OcrInvoke appear without
        ' rebinding.
        gcResult.DataSource = tblscanned
        layoutScanned()
        Dim objInvoice As New clsInvoice
        objInvoice.populateEmployeeToCbo(cboSalesPerson)
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCancel.Click
        cancel = True
    End Sub

    ''' <summary>
    ''' Marks a folder row as duplicated ("1") when file_document already has a record with the same
    ''' file name and size. It never clears the mark; only showfiles does that, by rebuilding
    ''' tblFiles.
    ''' </summary>
    Private Sub check_file_name()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dtToRead As DataTable = DirectCast(gcScannedFolder.DataSource, DataTable)
        Dim i As Integer
        For i = 0 To dtToRead.Rows.Count - 1
            Dim currentrow As DataRow = dtToRead.Rows(i)
            Dim picpath As String = currentrow.Item("path")
            Dim filename As String = currentrow.Item("filename")
            Dim ext As String = currentrow.Item("ext")
            Dim filedate As String = currentrow.Item("filedate")
            Dim filesize As String = currentrow.Item("size")

            ' The left join can return several rows for one file, but only whether any row exists
            ' matters here.
            Dim cmdtext As String = "Select fd.file_name, fd.file_size, exc.ori_path From file_document fd Left Join file_document_excerpt exc On exc.fileuuid = fd.fileuuid where fd.file_name=@filename and fd.file_size=@filesize"

            cmd.CommandText = cmdtext
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@filename", filename)
            cmd.Parameters.AddWithValue("@filesize", filesize)
            Dim dreader As SqlClient.SqlDataReader = cmd.ExecuteReader
            Dim dt As New DataTable
            dt.Load(dreader)
            If dt.Rows.Count > 0 Then
                dtToRead.Rows(i).Item("duplicated") = "1"
            End If
        Next
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Marks duplicates without running OCR.
    ''' </summary>
    Private Sub btnDuplicate_Click(sender As Object, e As EventArgs) Handles btnDuplicate.Click
        check_file_name()
    End Sub
    ''' <summary>
    ''' Writes each scanned row as a file_document record plus a file_document_excerpt record that
    ''' share one new GUID. Both records get offline '1', which is what btnUpload selects for
    ''' upload. tblscanned is not cleared here, so each call inserts every qualifying row again
    ''' under a fresh GUID.
    ''' </summary>
    Private Sub savedb()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        For i = 0 To tblscanned.Rows.Count - 1
            Dim currentrow As DataRow = tblscanned.Rows(i)
            Dim fileuuid As String = Guid.NewGuid.ToString
            Dim path As String = currentrow.Item("path").ToString
            Dim filename As String = currentrow.Item("filename").ToString
            Dim ext As String = currentrow.Item("ext").ToString
            Dim size As String = currentrow.Item("size").ToString
            Dim filedate As String = currentrow.Item("filedate").ToString
            Dim remark As String = currentrow.Item("remark").ToString
            Dim excerpt As String = currentrow.Item("excerpt").ToString
            Dim adminuuid As String = currentrow.Item("adminuuid").ToString
            Dim customeruuid As String = currentrow.Item("customeruuid").ToString
            Dim nowdate As String = Today.ToString("yyyy-MM-dd")
            Dim dup As String = currentrow.Item("duplicated").ToString
            ' A row is skipped only when it is marked duplicated and skip-duplicates is checked.
            ' For example, dup "1" with the box checked is skipped, while dup "" is always
            ' inserted.
            If (dup <> "1") Or (chkSkipDuplicate.Checked = False) Then
                Dim cmdtext As String = "insert into file_document(fileuuid, companyid, adminuuid, employeeuuid, customeruuid, file_name, file_size, file_type, file_ext, remark, upload_date, active, created_on, offline) values (@fileuuid, @companyid, @adminuuid, @employeeuuid, @customeruuid, @file_name, @file_size, @file_type, @file_ext, @remark, @upload_date, 'YES', @created_on, '1')"
                cmd.CommandText = cmdtext
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@fileuuid", fileuuid)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid.ToString)
                ' If with two arguments substitutes "" when currentAdminUUID is Nothing.
                cmd.Parameters.AddWithValue("@adminuuid", If(WELSALIX3x.currentAdminUUID, ""))
                cmd.Parameters.AddWithValue("@employeeuuid", adminuuid)
                cmd.Parameters.AddWithValue("@customeruuid", customeruuid)
                cmd.Parameters.AddWithValue("@file_name", filename)
                cmd.Parameters.AddWithValue("@file_size", size)
                ' The file type and extension both come from FileInfo.Extension, so they include
                ' the dot, such as ".png".
                cmd.Parameters.AddWithValue("@file_type", ext)
                cmd.Parameters.AddWithValue("@file_ext", ext)
                cmd.Parameters.AddWithValue("@remark", remark)
                cmd.Parameters.AddWithValue("@upload_date", nowdate)
                cmd.Parameters.AddWithValue("@created_on", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.ExecuteNonQuery()
                excerpt = MySql.Data.MySqlClient.MySqlHelper.EscapeString(excerpt)
                path = MySql.Data.MySqlClient.MySqlHelper.EscapeString(path)
                Dim cmdtext2 As String = "insert into file_document_excerpt (fileuuid, excerpt, filename, ori_path, companyid, created_date, offline) values (@fileuuid, @excerpt, @filename, @ori_path, @companyid, @created_date, '1')"
                cmd.CommandText = cmdtext2
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@fileuuid", fileuuid)
                cmd.Parameters.AddWithValue("@excerpt", excerpt)
                cmd.Parameters.AddWithValue("@filename", filename)
                cmd.Parameters.AddWithValue("@ori_path", path)
                cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                cmd.Parameters.AddWithValue("@created_date", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.ExecuteNonQuery()

            End If

        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' The search form's fields are read after the dialog closes and then emptied, so a later
    ''' search that sets nothing yields blank values rather than the previous customer. The uuid
    ''' goes into Tag for OcrInvoke.
    ''' </summary>
    Private Sub btnCustomer_Click(sender As Object, e As EventArgs) Handles btnCustomer.Click
        frmSearchCustomer3x.ShowDialog()
        txtcustomer.Text = frmSearchCustomer3x.customername
        txtcustomer.Tag = frmSearchCustomer3x.customeruuid
        frmSearchCustomer3x.customername = ""
        frmSearchCustomer3x.customeruuid = ""
    End Sub

    Private Sub btnSaveDB_Click(sender As Object, e As EventArgs) Handles btnSaveDB.Click
        savedb()
    End Sub

    ''' <summary>
    ''' From here on, clicks on chkSkipDuplicate are saved.
    ''' </summary>
    Private Sub frmDocScan_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        loading = False
    End Sub

    ''' <summary>
    ''' Uses Click rather than CheckedChanged and writes the same "True"/"False" strings that Load
    ''' compares against.
    ''' </summary>
    Private Sub chkSkipDuplicate_Click(sender As Object, e As EventArgs) Handles chkSkipDuplicate.Click
        If loading Then Exit Sub
        Dim c As New clsCompany
        If chkSkipDuplicate.Checked Then
            c.setConfig("DOCSCANSKIPDUPLICATE", "True")
        Else
            c.setConfig("DOCSCANSKIPDUPLICATE", "False")
        End If
    End Sub

    ''' <summary>
    ''' Refuses to start only when the previous upload thread reports SuspendRequested. It then
    ''' needs internet access and an unexpired licence, saves pending scans through savedb, and
    ''' starts the upload thread only if file_document holds offline rows.
    ''' </summary>
    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        Dim myMsgBox As frmTopMsgBox
        If dbsync IsNot Nothing Then
            If dbsync.ThreadState = Threading.ThreadState.SuspendRequested Then
                myMsgBox = New frmTopMsgBox
                myMsgBox.showMsg("Another sync is in progress.", True, "Ok", True, "", False, "", False, 1300, False, True)
                Exit Sub
            End If
        End If
        ' The button's colour is saved so tSync_Tick can restore it after flashing.
        oldBackColor = btnUpload.BackColor

        If Not generalFile.checkInternet() Then
            MessageBox.Show("No internet detected, please check your internet connection.", "No Internet", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim pwd As String = getMysqlPassword()

        isSynchronizing = True
        If WELSALIX3x.expirydate <= Now Then
            Exit Sub
        End If
        savedb()
        Dim cmdtext As String
        cmdtext = "select * from file_document where offline =1"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.CommandText = cmdtext
        cmd.Connection.Open()
        Dim dreader As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim syncdb As New DataTable
        syncdb.Load(dreader)
        cmd.Connection.Close()
        If syncdb.Rows.Count > 0 Then
            threadrun = 1
            ' The thread runs uploadScan, while tSync polls its state from the UI thread to flash
            ' the button and report the end.
            dbsync = New System.Threading.Thread(Sub() Me.uploadScan(syncdb))
            dbsync.Start()
            tSync.Start()
        End If
    End Sub
    Public Sub uploadScan(syncdb As DataTable)
        WELSALIX3x.uploadScannedDoc("1")
    End Sub


    ''' <summary>
    ''' The Static counter keeps its value between ticks and wraps to 0 when it reaches UBound. For
    ''' example, with UBound 3 the colours at indexes 0, 1 and 2 are shown in turn.
    ''' </summary>
    Private Sub tSync_Tick(sender As Object, e As EventArgs) Handles tSync.Tick
        Static c As Int32 = 0
        If c = UBound(tcolorLight) Then c = 0
        btnUpload.BackColor = ColorTranslator.FromHtml(tcolorLight(c))
        c += 1
        ' And evaluates both sides. Once the thread has stopped, threadrun turns the completion
        ' message into a one-time event before the timer stops.
        If dbsync.ThreadState = System.Threading.ThreadState.Stopped And threadrun = 1 Then
            threadrun = 0
            Dim myMsgBox As New frmTopMsgBox
            myMsgBox.showMsg("Upload done.", True, "Ok", True, "", False, "", False, 1300, False, True)
            btnUpload.BackColor = oldBackColor
            tSync.Stop()
        End If
    End Sub

End Class
