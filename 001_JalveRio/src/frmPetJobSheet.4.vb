' Provides the pet job sheet form's actions: deleting a saved sheet along with its local image
' folder, previewing the sheet as a report, uploading and downloading its photos and view images,
' pruning stray image files, and freehand drawing on the view pictures. Most actions require
' selectedpetjobuuid to be non-empty, meaning the sheet has been saved. Local image paths are
' built from generalImgPath, then \petjobsheet\, then the job number held in txtJobNo.Tag. Up to
' six photo names come from the object shown in pgcPetJobSheetImg, and five text boxes name the
' side, back, front and bottom view files. Drawing shares _StartDraw and _Previous, so a
' mouse-down must set _Previous before a move can draw, and a mouse-up ends the stroke.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports ixlavel

Imports DevExpress.XtraReports.UI

Partial Public Class frmPetJobSheet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the sheet only after three checks pass: the expiry flag, a saved sheet, and a Yes
    ''' answer. When the delete succeeds, it removes the local image folder, clears the form and
    ''' closes it.
    ''' </summary>
    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If selectedpetjobuuid = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please save pet first.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim result = MsgBox("Are you sure to delete this job?", MsgBoxStyle.YesNo, "Delete job")
        If result = MsgBoxResult.Yes Then
            If selectedpetjobuuid <> "" Then
                Dim pets As New clsPets(db_conn, WELSALIX3x)
                ' Only a return value of exactly 1 counts as success. Any other value, including
                ' 0, leaves the image folder and the form as they are.
                If pets.deleteJobSheet(selectedpetjobuuid) = 1 Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", "Pet job sheet successfully deleted.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    If Directory.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag) Then
                        ' The recursive delete removes the folder with every photo and view image
                        ' in it. It runs only after the database delete succeeded.
                        Directory.Delete(generalImgPath & "\petjobsheet\" & txtJobNo.Tag, True)
                    End If
                    clear()
                    Me.Close()
                Else
                    WelsalixOnline.clsTopMostMessageBox.Show("", "Pet job sheet delete failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the layout file from SettingLoc and passes an extra filter clause that limits the data
    ''' to this sheet. Single quotes are doubled, so a uuid such as ab'c becomes ab''c inside the
    ''' SQL literal.
    ''' </summary>
    Private Sub tsBtnPrint_Click(sender As Object, e As EventArgs) Handles tsBtnPrint.Click
        If selectedpetjobuuid = "" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please save pet first.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim xP As New clsReportDB
        Dim x = XtraReport.FromFile(SettingLoc & "xreports\petJobSheet.repx", True)
        xP.setReportDataSource(x, " and pjs.pet_jobsheetuuid = '" & selectedpetjobuuid.Replace("'", "''") & "'", "", Nothing, "")
        ' The preview window is owned by this form. Printing is done from within that preview.
        Dim tool = New ReportPrintTool(x)
        tool.ShowPreview(Me, DevExpress.LookAndFeel.UserLookAndFeel.Default)
    End Sub

    ''' <summary>
    ''' Uploads each image file that exists locally for this job: first the six grid photo names,
    ''' then the five view names. Each file is a separate call to the same endpoint, tagged with the
    ''' job uuid. If the sheet is unsaved, nothing happens and no message appears.
    ''' </summary>
    Private Sub tsBtnUploadImg_Click(sender As Object, e As EventArgs) Handles tsBtnUploadImg.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If selectedpetjobuuid <> "" Then
            If generalFile.checkInternet Then
                Dim homeFolder As String = generalImgPath & "\petjobsheet\" & txtJobNo.Tag
                Dim pjsProp As New clsPetJobSheetProperties
                ' The object the grid is currently editing replaces the new instance, so the photo
                ' names match what the user sees.
                pjsProp = pgcPetJobSheetImg.SelectedObject

                ' File.Exists also skips unused slots. A blank name turns the path into the folder
                ' itself, which is not a file, so it returns False.
                If File.Exists(homeFolder & "\" & pjsProp.photoName1) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & pjsProp.photoName1)
                End If
                If File.Exists(homeFolder & "\" & pjsProp.photoName2) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & pjsProp.photoName2)
                End If
                If File.Exists(homeFolder & "\" & pjsProp.photoName3) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & pjsProp.photoName3)
                End If
                If File.Exists(homeFolder & "\" & pjsProp.photoName4) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & pjsProp.photoName4)
                End If
                If File.Exists(homeFolder & "\" & pjsProp.photoName5) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & pjsProp.photoName5)
                End If
                If File.Exists(homeFolder & "\" & pjsProp.photoName6) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & pjsProp.photoName6)
                End If


                ' The view images are taken from the names in the view text boxes, not from the
                ' property grid.
                If File.Exists(homeFolder & "\" & txtLSideView.Text) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & txtLSideView.Text)
                End If
                If File.Exists(homeFolder & "\" & txtRSideView.Text) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & txtRSideView.Text)
                End If
                If File.Exists(homeFolder & "\" & txtBackView.Text) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & txtBackView.Text)
                End If
                If File.Exists(homeFolder & "\" & txtFrontView.Text) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & txtFrontView.Text)
                End If
                If File.Exists(homeFolder & "\" & txtBottomView.Text) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_petjobsheet.php?itemuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, homeFolder & "\" & txtBottomView.Text)
                End If

                ' This message is shown even when none of the eleven candidate files existed
                ' locally.
                WelsalixOnline.clsTopMostMessageBox.Show("", "Image Uploaded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                WelsalixOnline.clsTopMostMessageBox.Show("", "No Internet Connection.", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Downloads each named photo into the job folder and loads it into petJobSheetProp. Then it
    ''' downloads each named view image and points the matching picture box at the saved file.
    ''' </summary>
    Private Sub tsBtnDownloadImg_Click(sender As Object, e As EventArgs) Handles tsBtnDownloadImg.Click
        If selectedpetjobuuid <> "" Then
            If generalFile.checkInternet Then
                Dim homeFolder As String = generalImgPath & "\petjobsheet\" & txtJobNo.Tag

                ' Unlike the upload handler, this assigns the form-level petJobSheetProp. The
                ' downloaded images are therefore set on the same object the grid displays.
                petJobSheetProp = pgcPetJobSheetImg.SelectedObject

                If petJobSheetProp.photoName1 <> "" Then
                    ' download_file receives the URL, the file name and the target folder. Its
                    ' return value is used as the local path that is read next.
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petJobSheetProp.photoName1, petJobSheetProp.photoName1, homeFolder, True)
                    ' The bytes are copied into a MemoryStream first, so the Image does not keep
                    ' the downloaded file open. Later overwrites or deletes of that folder are
                    ' therefore not blocked.
                    Dim returnImage As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ndownload)))
                    petJobSheetProp.photo1 = returnImage
                End If

                If petJobSheetProp.photoName2 <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petJobSheetProp.photoName2, petJobSheetProp.photoName2, homeFolder, True)
                    Dim returnImage As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ndownload)))
                    petJobSheetProp.photo2 = returnImage
                End If
                If petJobSheetProp.photoName3 <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petJobSheetProp.photoName3, petJobSheetProp.photoName3, homeFolder, True)
                    Dim returnImage As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ndownload)))
                    petJobSheetProp.photo3 = returnImage
                End If
                If petJobSheetProp.photoName4 <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petJobSheetProp.photoName4, petJobSheetProp.photoName4, homeFolder, True)
                    Dim returnImage As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ndownload)))
                    petJobSheetProp.photo4 = returnImage
                End If
                If petJobSheetProp.photoName5 <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petJobSheetProp.photoName5, petJobSheetProp.photoName5, homeFolder, True)
                    Dim returnImage As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ndownload)))
                    petJobSheetProp.photo5 = returnImage
                End If
                If petJobSheetProp.photoName6 <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & petJobSheetProp.photoName6, petJobSheetProp.photoName6, homeFolder, True)
                    Dim returnImage As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(ndownload)))
                    petJobSheetProp.photo6 = returnImage
                End If


                ' Refresh and layout run once, after all six photo slots have been filled, so the
                ' grid shows the new images together.
                pgcPetJobSheetImg.Refresh()
                petJobSheetProp.layout(pgcPetJobSheetImg)

                If txtLSideView.Text <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & txtLSideView.Text, txtLSideView.Text, homeFolder, True)
                    ' View images are loaded by file path through ImageLocation rather than held
                    ' as an Image in memory.
                    pbLSideView.ImageLocation = ndownload
                End If

                If txtRSideView.Text <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & txtRSideView.Text, txtRSideView.Text, homeFolder, True)
                    pbRSideView.ImageLocation = ndownload
                End If

                If txtBackView.Text <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & txtBackView.Text, txtBackView.Text, homeFolder, True)
                    pbBackView.ImageLocation = ndownload
                End If

                If txtFrontView.Text <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & txtFrontView.Text, txtFrontView.Text, homeFolder, True)
                    pbFrontView.ImageLocation = ndownload
                End If

                If txtBottomView.Text <> "" Then
                    Dim ndownload As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_file_petjobsheet.php?jobuuid=" & selectedpetjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey & "&pic=" & txtBottomView.Text, txtBottomView.Text, homeFolder, True)
                    pbBottomView.ImageLocation = ndownload
                End If


                ' This message appears even when no photo or view name was set and nothing was
                ' fetched.
                WelsalixOnline.clsTopMostMessageBox.Show("", "Image Downloaded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                WelsalixOnline.clsTopMostMessageBox.Show("", "No Internet Connection.", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the pet list modally and copies the chosen pet's name, its uuid (kept in the Tag) and
    ''' the customer name. It then blanks the list's public fields, so the next opening starts from
    ''' empty values instead of this selection. customeruuid is reset but not copied.
    ''' </summary>
    Private Sub btnLoadPet_Click(sender As Object, e As EventArgs) Handles btnLoadPet.Click
        frmPetList.ShowDialog()
        txtPetName.Text = frmPetList.petName
        txtPetName.Tag = frmPetList.petuuid
        txtCustomer.Text = frmPetList.customerName
        frmPetList.petName = ""
        frmPetList.petuuid = ""
        frmPetList.customeruuid = ""
        frmPetList.customerName = ""
    End Sub

    ''' <summary>
    ''' Deletes every file in the job folder whose name is not one of the six grid photo names. View
    ''' image files are not in that keep list, so they are removed as well.
    ''' </summary>
    Private Sub clearUnrelatedImage()
        ' Val returns 0 for an empty or non-numeric tag, so nothing is touched for a job without a
        ' number.
        If Val(txtJobNo.Tag) > 0 Then
            Dim photoNames As String = ""

            Dim pjsProp As New clsPetJobSheetProperties
            pjsProp = pgcPetJobSheetImg.SelectedObject

            If pjsProp.photoName1 <> "" Then
                photoNames &= "," & pjsProp.photoName1
            End If
            If pjsProp.photoName2 <> "" Then
                photoNames &= "," & pjsProp.photoName2
            End If
            If pjsProp.photoName3 <> "" Then
                photoNames &= "," & pjsProp.photoName3
            End If
            If pjsProp.photoName4 <> "" Then
                photoNames &= "," & pjsProp.photoName4
            End If
            If pjsProp.photoName5 <> "" Then
                photoNames &= "," & pjsProp.photoName5
            End If
            If pjsProp.photoName6 <> "" Then
                photoNames &= "," & pjsProp.photoName6
            End If
            ' Each name is wrapped in commas so matching is by whole name. With a.jpg and b.jpg
            ' the list is ,a.jpg,b.jpg, and a file named a.jp does not match. If no names are set,
            ' the list stays empty and every file in the folder is deleted.
            If photoNames <> "" Then photoNames &= ","
            ' Errors such as a missing folder end the pass silently. Files deleted before the
            ' error stay deleted.
            Try
                ' Get the files from the given directory
                Dim fileEntries() As String = Directory.GetFiles(generalImgPath & "\petjobsheet\" & txtJobNo.Tag)

                ' Read all paths.
                For Each fileName In fileEntries

                    ' Contains compares case-sensitively, so a file whose name differs from a
                    ' stored name only in letter case is deleted.
                    If photoNames.Contains("," & Path.GetFileName(fileName) & ",") = False Then
                        File.Delete(fileName)
                    End If


                Next

            Catch e As Exception
                ' Handle possible Exceptions
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Copies, rather than moves, files between two subfolders under the petjobsheet root. File
    ''' names are listed from the folder named by txtJobNo.Tag but copied from fromDir to toDir.
    ''' </summary>
    Private Sub moveImageToNewDirectory(ByVal fromDir As String, ByVal toDir As String)
        Try
            Dim srcfolder As String = generalImgPath & "\petjobsheet\"

            If Directory.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag) Then
                ' Get the files from the given directory
                Dim fileEntries() As String = Directory.GetFiles(generalImgPath & "\petjobsheet\" & txtJobNo.Tag)

                ' Read all paths.
                For Each fname In fileEntries
                    Dim newname As String = Path.GetFileName(fname)
                    ' CopyFile with no overwrite argument throws if the target already exists, and
                    ' it also throws if the source is missing. The exception stops the loop and is
                    ' shown by the message box, and earlier copies remain in place.
                    My.Computer.FileSystem.CopyFile(srcfolder & fromDir & "\" & newname, srcfolder & toDir & "\" & newname)
                Next
            End If

        Catch ex As Exception
            MsgBox("Moving IMG " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets loadPrevious on the frmOptoJobSheetOpen default instance before showing it. If that
    ''' form is already visible, it is brought forward instead of being shown again.
    ''' </summary>
    Private Sub btnLoadPrevious_Click(sender As Object, e As EventArgs)
        frmOptoJobSheetOpen.loadPrevious = True
        If frmOptoJobSheetOpen.Visible Then
            frmOptoJobSheetOpen.BringToFront()
        Else
            frmOptoJobSheetOpen.Show()
        End If
    End Sub

    ''' <summary>
    ''' Builds the receipt filter: an empty posuuid selects rows whose posuuid is null, otherwise
    ''' rows with an exact match after quotes are doubled. The fetched table is stored only in a
    ''' local variable.
    ''' </summary>
    Public Function populateReceiptList(ByVal posuuid As String)
        Dim data As New clsOptoJobSheet
        Dim listData As New DataTable


        Dim whereString As String = ""
        If posuuid = "" Then
            whereString = " p.posuuid is null "
        Else
            whereString = " p.posuuid = '" & posuuid.Replace("'", "''") & "' "
        End If

        listData = data.getReceiptList(whereString)

    End Function

    ''' <summary>
    ''' The button caption holds the mode. Modify turns drawing on. Save turns drawing off, writes
    ''' the image to pet_back.jpg under SettingLoc, and records that file name in txtBackView.
    ''' </summary>
    Private Sub btnModifyBack_Click(sender As Object, e As EventArgs) Handles btnModifyBack.Click
        If btnModifyBack.Text = "Modify" Then
            ' A template image is needed because MouseMove draws through Graphics.FromImage, which
            ' needs an existing image.
            If pbBackView.Image Is Nothing Then
                pbBackView.Image = My.Resources.pet_back_view
            End If
            ' _StartDraw is shared with the left side view handlers, which check the same flag.
            _StartDraw = True
            btnModifyBack.Text = "Save"
        Else
            _StartDraw = False
            pbBackView.Image.Save(SettingLoc & "\pet_back.jpg")
            ' ImageLocation is pointed at the file just written, so the box shows the saved image.
            pbBackView.ImageLocation = SettingLoc & "\pet_back.jpg"
            txtBackView.Text = "pet_back.jpg"
            btnModifyBack.Text = "Modify"
        End If
    End Sub

    ''' <summary>
    ''' Stores the press position as the stroke start, then runs the move logic immediately so
    ''' drawing begins at that point.
    ''' </summary>
    Private Sub pbBackView_MouseDown(sender As Object, e As MouseEventArgs) Handles pbBackView.MouseDown
        _Previous = e.Location
        pbBackView_MouseMove(sender, e)
    End Sub

    ''' <summary>
    ''' The cross cursor appears only while drawing mode is on.
    ''' </summary>
    Private Sub pbBackView_MouseHover(sender As Object, e As EventArgs) Handles pbBackView.MouseHover
        If _StartDraw Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    ''' <summary>
    ''' Leaving the picture restores the default cursor, but only while drawing mode is on.
    ''' </summary>
    Private Sub pbBackView_MouseLeave(sender As Object, e As EventArgs) Handles pbBackView.MouseLeave
        If _StartDraw Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Each move draws a 3-pixel black segment from the last point to the current one, directly
    ''' into the bitmap. Mouse coordinates are used as bitmap coordinates, so strokes line up only
    ''' when the image is shown unscaled.
    ''' </summary>
    Private Sub pbBackView_MouseMove(sender As Object, e As MouseEventArgs) Handles pbBackView.MouseMove
        ' _Previous is Nothing between strokes, so moving the mouse without a press draws nothing.
        If _StartDraw AndAlso _Previous IsNot Nothing Then
            Using g As Graphics = Graphics.FromImage(pbBackView.Image)
                Dim sld = New Pen(Color.Black, 3)
                g.DrawLine(sld, _Previous.Value, e.Location)
            End Using
            ' Changing the bitmap's pixels does not repaint the control, so Invalidate is needed
            ' to show the new segment.
            pbBackView.Invalidate()
            _Previous = e.Location
        End If
    End Sub

    ''' <summary>
    ''' Clearing _Previous ends the stroke, so the next press does not join a line to the old point.
    ''' </summary>
    Private Sub pbBackView_MouseUp(sender As Object, e As MouseEventArgs) Handles pbBackView.MouseUp
        _Previous = Nothing
    End Sub

    ''' <summary>
    ''' Same stroke start as the back view. It sets the shared _Previous and then runs the left side
    ''' move handler.
    ''' </summary>
    Private Sub pbLSideView_MouseDown(sender As Object, e As MouseEventArgs) Handles pbLSideView.MouseDown
        _Previous = e.Location
        pbLSideView_MouseMove(sender, e)
    End Sub

    ''' <summary>
    ''' The cross cursor shows only while drawing mode is on, matching the back view.
    ''' </summary>
    Private Sub pbLSideView_MouseHover(sender As Object, e As EventArgs) Handles pbLSideView.MouseHover
        If _StartDraw Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub pbLSideView_MouseLeave(sender As Object, e As EventArgs) Handles pbLSideView.MouseLeave
        If _StartDraw Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

End Class
