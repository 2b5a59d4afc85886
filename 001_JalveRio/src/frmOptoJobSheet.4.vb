' Handles the images and side panels of an optometry job sheet. It downloads the sheet's six
' photos and two eye sketches from a web API into a per-job folder under generalImgPath\jobsheet,
' and it deletes local files that no photo slot names. It lets the user sketch on the eye pictures
' with the mouse. It fills "previous" prescription boxes, the customer's job-sheet history and
' receipt lookups. Handlers share form state: selectedjobuuid is set by a history row click and
' must be set before images can be downloaded. _StartDraw and _Previous are shared by both eye
' picture boxes.
Imports System.Data.Odbc
Imports System.Data.SqlServerCe
Imports System.IO
Imports JalveRio.clsOptoJobSheet
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports ixlavel

Partial Public Class frmOptoJobSheet
    Inherits Form

    ''' <summary>
    ''' Downloads each named photo and eye sketch for the selected job into the local job folder,
    ''' shows it, and reports how many succeeded. Returns at once when no job has been picked from
    ''' the history grid.
    ''' </summary>
    Private Sub tsBtnDownloadImg_Click(sender As Object, e As EventArgs) Handles tsBtnDownloadImg.Click
        If selectedjobuuid = "" Then Return

        If generalFile.checkInternet = False Then
            MsgBox("No Internet Connection")
            Exit Sub
        End If

        ' One folder for every download; clearUnrelatedImage prunes this same folder and the
        ' Revert button reads from it.
        Dim localFolder As String = generalImgPath + "\jobsheet\" + txtJobNo.Text
        Dim downloadedFiled As String = ""
        Dim downloadCount As Integer = 0
        ' The grid's selected object is the target, so photos assigned to it below appear in the
        ' grid after the Refresh further down.
        optoJobSheetProp = pgcOptoJobSheetImg.SelectedObject
        If optoJobSheetProp.photoName1 <> "" Then
            ' The URL carries the job uuid, API key and picture name. The returned path is checked
            ' with File.Exists rather than assumed, so a failed download simply skips this slot.
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & optoJobSheetProp.photoName1, optoJobSheetProp.photoName1, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    ' Loading the bytes into a MemoryStream, instead of opening the file directly,
                    ' keeps the Image from holding a lock on the file, so clearUnrelatedImage can
                    ' still delete or replace it later.
                    Dim tmpstream As New MemoryStream(System.IO.File.ReadAllBytes(downloadedFiled))
                    Dim newImage As Image = Image.FromStream(tmpstream)
                    optoJobSheetProp.photo1 = newImage
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        ' Slots 2 to 6 repeat the same steps; each slot is counted on its own. For example, with
        ' photos 1 and 3 named and valid plus a left-eye sketch, the final count is 3. An
        ' undecodable file falls into the empty Catch and is not counted.
        If optoJobSheetProp.photoName2 <> "" Then
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & optoJobSheetProp.photoName2, optoJobSheetProp.photoName2, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    Dim tmpstream As New MemoryStream(System.IO.File.ReadAllBytes(downloadedFiled))
                    Dim newImage As Image = Image.FromStream(tmpstream)
                    optoJobSheetProp.photo2 = newImage
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        If optoJobSheetProp.photoName3 <> "" Then
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & optoJobSheetProp.photoName3, optoJobSheetProp.photoName3, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    Dim tmpstream As New MemoryStream(System.IO.File.ReadAllBytes(downloadedFiled))
                    Dim newImage As Image = Image.FromStream(tmpstream)
                    optoJobSheetProp.photo3 = newImage
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        If optoJobSheetProp.photoName4 <> "" Then
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & optoJobSheetProp.photoName4, optoJobSheetProp.photoName4, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    Dim tmpstream As New MemoryStream(System.IO.File.ReadAllBytes(downloadedFiled))
                    Dim newImage As Image = Image.FromStream(tmpstream)
                    optoJobSheetProp.photo4 = newImage
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        If optoJobSheetProp.photoName5 <> "" Then
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & optoJobSheetProp.photoName5, optoJobSheetProp.photoName5, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    Dim tmpstream As New MemoryStream(System.IO.File.ReadAllBytes(downloadedFiled))
                    Dim newImage As Image = Image.FromStream(tmpstream)
                    optoJobSheetProp.photo5 = newImage
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        If optoJobSheetProp.photoName6 <> "" Then
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & optoJobSheetProp.photoName6, optoJobSheetProp.photoName6, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    Dim tmpstream As New MemoryStream(System.IO.File.ReadAllBytes(downloadedFiled))
                    Dim newImage As Image = Image.FromStream(tmpstream)
                    optoJobSheetProp.photo6 = newImage
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        ' The grid is redrawn once, after all six slots are filled, rather than after each image.
        pgcOptoJobSheetImg.Refresh()
        optoJobSheetProp.layout(pgcOptoJobSheetImg)

        ' Eye sketches are shown through ImageLocation, so the PictureBox loads them from the
        ' path. The count rises as soon as the file exists.
        If txtLEye.Text <> "" Then
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & txtLEye.Text, txtLEye.Text, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    pbLEye.ImageLocation = downloadedFiled
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        If txtREye.Text <> "" Then
            downloadedFiled = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_jobsheet.php?jobuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & txtREye.Text, txtREye.Text, localFolder, True)
            If System.IO.File.Exists(downloadedFiled) = True Then
                Try
                    pbREye.ImageLocation = downloadedFiled
                    downloadCount += 1
                Catch ex As Exception
                End Try
            End If
        End If

        ' A count of zero gets its own message, e.g. when every name is blank or every download
        ' failed.
        If downloadCount > 0 Then
            Dim f As New frmTopMsgBox
            f.showMsg(downloadCount.ToString & " image(s) downloaded.", True, "Ok", True, "", False, "", False, 1300, False, True)
        Else
            Dim f As New frmTopMsgBox
            f.showMsg("No image downloaded", True, "Ok", True, "", False, "", False, 1300, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Opens the customer search modally, then reads customeruuid and customerName after it closes.
    ''' If a customer was picked, the uuid goes into the Tag and the purchase history is reloaded
    ''' for that customer.
    ''' </summary>
    Private Sub btnLoadCustomer_Click(sender As Object, e As EventArgs) Handles btnLoadCustomer.Click
        frmSearchCustomer3x.sourceForm = "frmOptoJobSheet"
        frmSearchCustomer3x.ShowDialog()
        If customeruuid <> "" Then
            ' The customer picked becomes the sheet's customer, as Load takes it from the job list.
            txtCustomerName.Text = customerName
            txtCustomerName.Tag = customeruuid
            populatePHList(customeruuid)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every file in the current job's image folder whose name is not one of the six photo
    ''' names; eye-sketch names are not in the kept list.
    ''' </summary>
    Private Sub clearUnrelatedImage()
        ' Val gives 0 for a blank or non-numeric job number, so cleanup is skipped for a sheet
        ' without a number. "12A" gives 12 and is processed.
        If Val(txtJobNo.Text) <= 0 Then Return

        Dim existingPic As String = ""
        Dim optoJSProp As New clsOptoJobSheetProperties
        optoJSProp = pgcOptoJobSheetImg.SelectedObject

        ' Names are joined as ",a.jpg,b.jpg," so the later Contains test matches whole names only.
        ' For example, "a.jpg" does not match "aa.jpg".
        If optoJSProp.photoName1 <> "" Then
            existingPic &= "," & optoJSProp.photoName1
        End If

        If optoJSProp.photoName2 <> "" Then
            existingPic &= "," & optoJSProp.photoName2
        End If

        If optoJSProp.photoName3 <> "" Then
            existingPic &= "," & optoJSProp.photoName3
        End If

        If optoJSProp.photoName4 <> "" Then
            existingPic &= "," & optoJSProp.photoName4
        End If

        If optoJSProp.photoName5 <> "" Then
            existingPic &= "," & optoJSProp.photoName5
        End If

        If optoJSProp.photoName6 <> "" Then
            existingPic &= "," & optoJSProp.photoName6
        End If

        ' With no photo names, existingPic stays empty, no file matches, and the whole folder is
        ' emptied.
        If existingPic <> "" Then
            existingPic = existingPic & ","
        End If

        ' A missing folder makes GetFiles throw, which is swallowed. A file that cannot be deleted
        ' ends the loop at that file.
        Try
            Dim fList As String() = Directory.GetFiles(generalImgPath & "\jobsheet\" & txtJobNo.Text)
            For Each filePath As String In fList
                If existingPic.Contains("," & Path.GetFileName(filePath) & ",") = False Then
                    File.Delete(filePath)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Copies files by name from fromDir to toDir under the jobsheet folder. The names are listed
    ''' from the folder of the job number now in txtJobNo. CopyFile without overwrite throws if the
    ''' target exists, and the Catch then shows the message and stops the remaining copies.
    ''' </summary>
    Private Sub moveImageToNewDirectory(ByVal fromDir As String, ByVal toDir As String)
        Try
            Dim imgPath As String = generalImgPath & "\jobsheet\"
            If System.IO.Directory.Exists(generalImgPath & "\jobsheet\" & txtJobNo.Text) = True Then
                Dim fList As String() = Directory.GetFiles(generalImgPath & "\jobsheet\" & txtJobNo.Text)
                For Each filePath As String In fList
                    Dim fname As String = Path.GetFileName(filePath)
                    My.Computer.FileSystem.CopyFile(imgPath & fromDir & "\" & fname, imgPath & toDir & "\" & fname)
                Next
            End If
        Catch ex As Exception
            MsgBox("Moving IMG " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag before showing the open dialog so the dialog sees it. An already visible
    ''' instance is reused and brought forward rather than opened twice.
    ''' </summary>
    Private Sub btnLoadPrevious_Click(sender As Object, e As EventArgs) Handles btnLoadPrevious.Click
        frmOptoJobSheetOpen.loadPrevious = True
        If frmOptoJobSheetOpen.Visible = True Then
            frmOptoJobSheetOpen.BringToFront()
        Else
            frmOptoJobSheetOpen.Show()
        End If
    End Sub

    ''' <summary>
    ''' Fills the "Prev" boxes from the chosen sheet's main record, which is read through loadJS. An
    ''' empty uuid leaves every box unchanged.
    ''' </summary>
    Sub loadPrevious(jobuuid As String)
        Dim selectedUUID As String = jobuuid
        If selectedUUID <> "" Then
            Dim jsF As New clsOptoJobSheet
            Dim opt As optoJobSheet = jsF.loadJS(selectedUUID)
            Dim optExt As optoJobSheet_ext = jsF.loadJSExt(selectedUUID, "previous")

            dtpDatePrev.Value = opt.jobdate
            txtRSPHPrev.Text = opt.R_SPH
            txtRCYLPrev.Text = opt.R_CYL
            txtRAXPrev.Text = opt.R_AX
            txtRADDPrev.Text = opt.R_ADD
            txtRVAPrev.Text = opt.R_VA
            txtRADDVAPrev.Text = opt.R_ADD_VA
            txtLSPHPrev.Text = opt.L_SPH
            txtLCYLPrev.Text = opt.L_CYL
            txtLAXPrev.Text = opt.L_AX
            txtLADDPrev.Text = opt.L_ADD
            txtLVAPrev.Text = opt.L_VA
            txtLADDVAPrev.Text = opt.L_ADD_VA
            txtRSegHTPrev.Text = opt.R_SEG_HT
            txtLSegHTPrev.Text = opt.L_SEG_HT
            txtNPDPrev.Text = opt.N_PD
            txtRPDPrev.Text = opt.R_PD
            txtLPDPrev.Text = opt.L_PD
            txtROCHTPrev.Text = opt.R_OC_HT
            txtLOCHTPrev.Text = opt.L_OC_HT
        End If
    End Sub

    ''' <summary>
    ''' Needs the grid already bound to data that has itemcode and itemqty columns. Columns("name")
    ''' returns Nothing for an unknown name, so calling this earlier throws.
    ''' </summary>
    Public Sub layoutReceiptNew()
        gvReceipt.Columns.View.OptionsBehavior.Editable = False
        gvReceipt.Columns("itemcode").Caption = "Item"
        gvReceipt.Columns("itemcode").Width = 110
        gvReceipt.Columns("itemcode").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        gvReceipt.Columns("itemcode").OptionsColumn.AllowMove = False
        gvReceipt.Columns("itemqty").Caption = "Quantity"
        gvReceipt.Columns("itemqty").Width = 65
    End Sub

    ''' <summary>
    ''' Called after each bind in populatePHList. Id and name columns are hidden and kept out of the
    ''' customization form, yet the row click still reads them from the DataRow.
    ''' </summary>
    Public Sub layoutPhNew()
        gcPurchaseHistory.Dock = DockStyle.Fill

        gvPurchaseHistory.Columns.View.OptionsBehavior.Editable = False

        gvPurchaseHistory.Columns("jobno").Caption = "Job No"
        gvPurchaseHistory.Columns("jobno").Width = 65
        gvPurchaseHistory.Columns("jobno").Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        gvPurchaseHistory.Columns("jobno").OptionsColumn.AllowMove = False

        gvPurchaseHistory.Columns("comname").Caption = "comname"
        gvPurchaseHistory.Columns("comname").Visible = False
        gvPurchaseHistory.Columns("comname").OptionsColumn.ShowInCustomizationForm = False

        gvPurchaseHistory.Columns("ic").Caption = "ic"
        gvPurchaseHistory.Columns("ic").Visible = False
        gvPurchaseHistory.Columns("ic").OptionsColumn.ShowInCustomizationForm = False

        gvPurchaseHistory.Columns("jobdate").Caption = "Date"
        gvPurchaseHistory.Columns("jobdate").Width = 110

        gvPurchaseHistory.Columns("transno").Caption = "Receipt No."
        gvPurchaseHistory.Columns("transno").Width = 90

        gvPurchaseHistory.Columns("amount").Caption = "Amount"
        gvPurchaseHistory.Columns("amount").Width = 70

        gvPurchaseHistory.Columns("remark").Caption = "Remark"
        gvPurchaseHistory.Columns("remark").Width = 150

        gvPurchaseHistory.Columns("jobuuid").Visible = False
        gvPurchaseHistory.Columns("jobuuid").OptionsColumn.ShowInCustomizationForm = False
        gvPurchaseHistory.Columns("posuuid").Visible = False
        gvPurchaseHistory.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False
        gvPurchaseHistory.Columns("customeruuid").Visible = False
        gvPurchaseHistory.Columns("customeruuid").OptionsColumn.ShowInCustomizationForm = False
    End Sub

    ''' <summary>
    ''' An empty posuuid becomes "is null", so a job with no receipt matches receipts with no
    ''' posuuid rather than comparing to ''. Single quotes in the value are doubled before it goes
    ''' into the SQL fragment.
    ''' </summary>
    Public Function populateReceiptList(posuuid As String)
        Dim jsF As New clsOptoJobSheet
        Dim dt As New DataTable
        Dim extraCriteria As String = ""

        If posuuid = "" Then
            extraCriteria = " p.posuuid is null "
        Else
            extraCriteria = " p.posuuid = '" & Replace(posuuid, "'", "''") & "' "
        End If

        dt = jsF.getReceiptList(extraCriteria)
    End Function

    ''' <summary>
    ''' The filter begins with "And", so getJobSheetList joins it to a condition of its own. The
    ''' DefaultView is bound and then the columns are laid out again, because rebinding can recreate
    ''' them.
    ''' </summary>
    Private Function populatePHList(customeruuid As String)
        Dim jsF As New clsOptoJobSheet
        Dim dt As New DataTable
        Dim extraCriteria As String = " And c.customeruuid  = '" & Replace(customeruuid, "'", "''") & " ' "
        dt = jsF.getJobSheetList(extraCriteria)

        gcPurchaseHistory.DataSource = dt.DefaultView
        gcPurchaseHistory.RefreshDataSource()
        gvPurchaseHistory.RefreshData()
        layoutPhNew()
    End Function

    ''' <summary>
    ''' RowHandle &gt; -1 skips group rows and other negative handles. A data-row click copies the
    ''' header fields, sets selectedjobuuid (which the download button needs), loads the main,
    ''' previous and prescription records into the text boxes, and then looks up receipts by the
    ''' row's posuuid.
    ''' </summary>
    Private Sub gridView1_RowClick(sender As Object, e As RowClickEventArgs) Handles gvPurchaseHistory.RowClick
        If e.RowHandle > -1 Then
            tsBtnSaveAs.Enabled = False
            txtCustomerName.Text = gvPurchaseHistory.GetDataRow(e.RowHandle)("comname").ToString
            txtJobNo.Text = gvPurchaseHistory.GetDataRow(e.RowHandle)("jobno").ToString
            txtReceiptNo.Text = gvPurchaseHistory.GetDataRow(e.RowHandle)("transno").ToString
            ' The date goes through ToString and CDate, so both steps use the current culture's
            ' format.
            dtpJobDate.Value = CDate(gvPurchaseHistory.GetDataRow(e.RowHandle)("jobdate").ToString)
            selectedjobuuid = gvPurchaseHistory.GetDataRow(e.RowHandle)("jobuuid").ToString
            Dim jsF As New clsOptoJobSheet
            If selectedjobuuid <> "" Then
                Dim opt As optoJobSheet = jsF.loadJS(selectedjobuuid)
                Dim optExtPrev As optoJobSheet_ext = jsF.loadJSExt(selectedjobuuid, "previous")
                Dim optExt As optoJobSheet_ext = jsF.loadJSExt(selectedjobuuid, "prescription")

                loadJStoTextBox(opt, optExtPrev, optExt)
            End If

            populateReceiptList(gvPurchaseHistory.GetDataRow(e.RowHandle)("posuuid").ToString)
        End If
    End Sub

    ''' <summary>
    ''' The button text holds the state. The first click enables drawing, giving a blank eye
    ''' template if the box is empty. The second click saves to SettingLoc\js_l.jpg and points
    ''' txtLEye at that name. _StartDraw is shared, so enabling one eye enables drawing on both
    ''' boxes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnModifyL.Click
        If btnModifyL.Text = "Modify" Then
            If pbLEye.Image Is Nothing Then
                Dim tmpImg = My.Resources.eye
                pbLEye.Image = tmpImg
            End If
            _StartDraw = True
            btnModifyL.Text = "Save"
        Else
            _StartDraw = False
            ' The file name is fixed, so each save overwrites the previous left sketch.
            pbLEye.Image.Save(SettingLoc & "\js_l.jpg")
            pbLEye.ImageLocation = SettingLoc & "\js_l.jpg"
            txtLEye.Text = "js_l.jpg"
            btnModifyL.Text = "Modify"
        End If
    End Sub

    ''' <summary>
    ''' Runs the move handler once so the stroke starts at the point where the button was pressed.
    ''' </summary>
    Private Sub pictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles pbLEye.MouseDown
        _Previous = e.Location
        pictureBox1_MouseMove(sender, e)
    End Sub

    Private Sub PictureBox1_MouseHover(sender As Object, e As EventArgs) Handles pbLEye.MouseHover
        If _StartDraw = True Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles pbLEye.MouseLeave
        If _StartDraw = True Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Each move draws a segment from the last point straight onto the image bitmap, so the strokes
    ''' become part of what Save writes. Invalidate makes the box repaint, and the current point
    ''' becomes the next segment's start.
    ''' </summary>
    Private Sub pictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles pbLEye.MouseMove
        If (_StartDraw AndAlso _Previous.HasValue) Then
            ' Use the Graphics object of the PictureBox.Image (requires a Bitmap)
            Using g As Graphics = Graphics.FromImage(pbLEye.Image)
                ' Use a Pen that doesn't draw very thin lines
                Using p As New Pen(Color.Black, 3.0F)
                    g.DrawLine(p, _Previous.Value, e.Location)
                End Using
            End Using
            pbLEye.Invalidate()
            _Previous = e.Location
        End If
    End Sub

    ''' <summary>
    ''' Clearing the start point stops drawing when the mouse moves over the box with no button
    ''' held.
    ''' </summary>
    Private Sub pictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles pbLEye.MouseUp
        _Previous = Nothing
    End Sub


    ''' <summary>
    ''' The right-eye handlers mirror the left ones and share the same _Previous and _StartDraw.
    ''' </summary>
    Private Sub pbREye_MouseDown(sender As Object, e As MouseEventArgs) Handles pbREye.MouseDown
        _Previous = e.Location
        pbREye_MouseMove(sender, e)
    End Sub

    Private Sub pbREye_MouseHover(sender As Object, e As EventArgs) Handles pbREye.MouseHover
        If _StartDraw = True Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub pbREye_MouseLeave(sender As Object, e As EventArgs) Handles pbREye.MouseLeave
        If _StartDraw = True Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub pbREye_MouseMove(sender As Object, e As MouseEventArgs) Handles pbREye.MouseMove
        If (_StartDraw AndAlso _Previous.HasValue) Then
            ' Use the Graphics object of the PictureBox.Image (requires a Bitmap)
            Using g As Graphics = Graphics.FromImage(pbREye.Image)
                ' Use a Pen that doesn't draw very thin lines
                Using p As New Pen(Color.Black, 3.0F)
                    g.DrawLine(p, _Previous.Value, e.Location)
                End Using
            End Using
            pbREye.Invalidate()
            _Previous = e.Location
        End If
    End Sub

    Private Sub pbREye_MouseUp(sender As Object, e As MouseEventArgs) Handles pbREye.MouseUp
        _Previous = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the left-eye file from the job folder and drops any unsaved strokes on screen.
    ''' Nothing happens if the file is absent. After a Save, txtLEye is "js_l.jpg", so this looks
    ''' for that name in the job folder.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btnRevertL.Click
        If txtLEye.Text <> "" Then
            If System.IO.File.Exists(generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & txtLEye.Text) Then
                pbLEye.ImageLocation = generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & txtLEye.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the picture with the blank template; txtLEye keeps its current name.
    ''' </summary>
    Private Sub btnNewL_Click(sender As Object, e As EventArgs) Handles btnNewL.Click
        pbLEye.Image = My.Resources.eye
    End Sub

    Private Sub btnNewR_Click(sender As Object, e As EventArgs) Handles btnNewR.Click
        pbREye.Image = My.Resources.eye
    End Sub

    ''' <summary>
    ''' Right-eye counterpart of the left toggle; it saves to SettingLoc\js_r.jpg, overwriting the
    ''' previous right sketch.
    ''' </summary>
    Private Sub btnModifyR_Click(sender As Object, e As EventArgs) Handles btnModifyR.Click
        If btnModifyR.Text = "Modify" Then
            If pbREye.Image Is Nothing Then
                Dim tmpImg = My.Resources.eye
                pbREye.Image = tmpImg
            End If
            _StartDraw = True
            btnModifyR.Text = "Save"
        Else
            _StartDraw = False
            pbREye.Image.Save(SettingLoc & "\js_r.jpg")
            pbREye.ImageLocation = SettingLoc & "\js_r.jpg"
            txtREye.Text = "js_r.jpg"
            btnModifyR.Text = "Modify"
        End If
    End Sub

End Class
