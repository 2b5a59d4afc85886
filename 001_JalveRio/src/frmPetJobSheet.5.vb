' Lets the user sketch freehand on four pet outline pictures (left side, right side, front,
' bottom), save or revert each one, and edit the job sheet number prefix setting; the back view
' here has only revert and reset handlers. Each view follows the same cycle. A Modify click enters
' draw mode and changes the caption to "Save". Mouse down, move and up then draw black line
' segments straight into the picture's bitmap, tracked through the shared nullable point
' _Previous. A second click writes the bitmap under SettingLoc and records the file name in the
' view's text box. All views share the single _StartDraw flag, so draw mode entered through any
' Modify button applies to every picture box.
Partial Public Class frmPetJobSheet
    Inherits System.Windows.Forms.Form

    Private Sub pbLSideView_MouseMove(sender As Object, e As MouseEventArgs) Handles pbLSideView.MouseMove
        ' A stroke is in progress only while draw mode is on and a mouse-down has set _Previous;
        ' MouseUp clears it, so hovering with no button pressed draws nothing.
        If _StartDraw = True AndAlso _Previous.HasValue Then
            ' Drawing on the Image itself, not in a Paint handler, keeps the strokes in the
            ' bitmap, which the Modify/Save click later writes to disk.
            Using g As Graphics = Graphics.FromImage(pbLSideView.Image)
                Dim objPen As Pen
                objPen = New Pen(Color.Black, 3)
                g.DrawLine(objPen, _Previous.Value, e.Location)
            End Using

            ' Changing the bitmap does not repaint the PictureBox, so without Invalidate the new
            ' segment would stay hidden until the next repaint.
            pbLSideView.Invalidate()
            ' Each segment starts where the previous one ended, which joins consecutive moves into
            ' one continuous stroke.
            _Previous = e.Location
        End If
    End Sub

    Private Sub pbLSideView_MouseUp(sender As Object, e As MouseEventArgs) Handles pbLSideView.MouseUp
        ' Resetting to Nothing ends the stroke, so the next press starts a new line instead of
        ' joining onto this one.
        _Previous = Nothing
    End Sub

    Private Sub btnRevertBack_Click(sender As System.Object, e As System.EventArgs) Handles btnRevertBack.Click
        If txtBackView.Text <> "" Then
            ' The saved picture is looked up per job, e.g. txtJobNo.Tag 42 and file name "a.jpg"
            ' gives generalImgPath & "\petjobsheet\42\a.jpg"; an empty name or a missing file
            ' leaves the current picture unchanged.
            If IO.File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtBackView.Text) Then
                pbBackView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtBackView.Text
            End If
        End If
    End Sub

    Private Sub btnNewBack_Click(sender As System.Object, e As System.EventArgs) Handles btnNewBack.Click
        ' Replaces the picture with the blank template resource and discards any unsaved strokes
        ' on this view.
        pbBackView.Image = My.Resources.pet_back_view
    End Sub

    Private Sub btnNewL_Click(sender As System.Object, e As System.EventArgs) Handles btnNewL.Click
        pbLSideView.Image = My.Resources.pet_side_view_L
    End Sub

    Private Sub btnModifyL_Click(sender As System.Object, e As System.EventArgs) Handles btnModifyL.Click
        ' The button caption is the only record of whether this view is being edited, so the two
        ' captions must stay exactly "Modify" and "Save".
        If btnModifyL.Text = "Modify" Then
            ' Graphics.FromImage needs a bitmap, so an empty box is given the blank template
            ' before drawing is enabled.
            If IsNothing(pbLSideView.Image) Then
                pbLSideView.Image = My.Resources.pet_side_view_L
            End If
            _StartDraw = True
            btnModifyL.Text = "Save"
        Else
            _StartDraw = False
            ' Writes under SettingLoc with a fixed name, so each save replaces the previous file
            ' for this view.
            pbLSideView.Image.Save(SettingLoc & "\pet_side_l.jpg")
            ' Pointing ImageLocation at the saved file makes the box show the copy that was
            ' written to disk.
            pbLSideView.ImageLocation = SettingLoc & "\pet_side_l.jpg"
            ' Only the bare file name is kept; the revert handler joins it onto the per-job folder
            ' path.
            txtLSideView.Text = "pet_side_l.jpg"
            btnModifyL.Text = "Modify"
        End If
    End Sub

    Private Sub btnRevertL_Click(sender As System.Object, e As System.EventArgs) Handles btnRevertL.Click
        If txtLSideView.Text <> "" Then
            If IO.File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtLSideView.Text) Then
                pbLSideView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtLSideView.Text
            End If
        End If
    End Sub

    Private Sub tsBtnSetting_Click(sender As System.Object, e As System.EventArgs) Handles tsBtnSetting.Click
        ' Loads the current prefix into the settings popup before it opens, so the popup shows the
        ' stored value rather than an earlier edit.
        txtPetJobSheetPrefix.Text = WELSALIXAdmin3x.varPetJobSheetPrefix
        FPSettings.ShowPopup()
    End Sub

    Private Sub pbRSideView_MouseDown(sender As Object, e As MouseEventArgs) Handles pbRSideView.MouseDown
        ' Sets the stroke's start point, then runs MouseMove with the same location so the stroke
        ' begins at the press point, not at the next movement.
        _Previous = e.Location
        pbRSideView_MouseMove(sender, e)
    End Sub

    Private Sub pbRSideView_MouseHover(sender As Object, e As EventArgs) Handles pbRSideView.MouseHover
        ' The cross cursor appears only in draw mode. MouseLeave likewise resets the cursor only
        ' while draw mode is still on.
        If _StartDraw = True Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub pbRSideView_MouseLeave(sender As Object, e As EventArgs) Handles pbRSideView.MouseLeave
        If _StartDraw = True Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub pbRSideView_MouseMove(sender As Object, e As MouseEventArgs) Handles pbRSideView.MouseMove
        If _StartDraw = True AndAlso _Previous.HasValue Then
            Using g As Graphics = Graphics.FromImage(pbRSideView.Image)
                Dim objPen As Pen
                objPen = New Pen(Color.Black, 3)
                g.DrawLine(objPen, _Previous.Value, e.Location)
            End Using

            pbRSideView.Invalidate()
            ' Moves the anchor forward so the next MouseMove continues the stroke from here.
            _Previous = e.Location
        End If
    End Sub

    Private Sub pbRSideView_MouseUp(sender As Object, e As MouseEventArgs) Handles pbRSideView.MouseUp
        ' Ends the right-side stroke; without this, the next press would join onto the old line.
        _Previous = Nothing
    End Sub

    Private Sub btnNewR_Click(sender As System.Object, e As System.EventArgs) Handles btnNewR.Click
        pbRSideView.Image = My.Resources.pet_side_view_R
    End Sub

    Private Sub btnModifyR_Click(sender As System.Object, e As System.EventArgs) Handles btnModifyR.Click
        If btnModifyR.Text = "Modify" Then
            ' Supplies the blank right-side template so there is a bitmap to draw on.
            If IsNothing(pbRSideView.Image) Then
                pbRSideView.Image = My.Resources.pet_side_view_R
            End If
            _StartDraw = True
            btnModifyR.Text = "Save"
        Else
            _StartDraw = False
            ' Saves as pet_side_r.jpg, keeping this view's file apart from the other views' files
            ' in SettingLoc.
            pbRSideView.Image.Save(SettingLoc & "\pet_side_r.jpg")
            pbRSideView.ImageLocation = SettingLoc & "\pet_side_r.jpg"
            txtRSideView.Text = "pet_side_r.jpg"
            btnModifyR.Text = "Modify"
        End If
    End Sub

    Private Sub btnRevertR_Click(sender As System.Object, e As System.EventArgs) Handles btnRevertR.Click
        If txtRSideView.Text <> "" Then
            ' Uses the same per-job folder rule as the other revert handlers, with
            ' txtRSideView.Text as the file name.
            If IO.File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtRSideView.Text) Then
                pbRSideView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtRSideView.Text
            End If
        End If
    End Sub

    Private Sub pbFrontView_MouseDown(sender As Object, e As MouseEventArgs) Handles pbFrontView.MouseDown
        _Previous = e.Location
        ' Starts a front-view stroke at the press point, in the same way as the right-side
        ' handler.
        pbFrontView_MouseMove(sender, e)
    End Sub

    Private Sub pbFrontView_MouseHover(sender As Object, e As EventArgs) Handles pbFrontView.MouseHover
        If _StartDraw = True Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub pbFrontView_MouseLeave(sender As Object, e As EventArgs) Handles pbFrontView.MouseLeave
        If _StartDraw = True Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub pbFrontView_MouseMove(sender As Object, e As MouseEventArgs) Handles pbFrontView.MouseMove
        If _StartDraw = True AndAlso _Previous.HasValue Then
            Using g As Graphics = Graphics.FromImage(pbFrontView.Image)
                Dim objPen As Pen
                objPen = New Pen(Color.Black, 3)
                g.DrawLine(objPen, _Previous.Value, e.Location)
            End Using

            pbFrontView.Invalidate()
            _Previous = e.Location
        End If
    End Sub

    Private Sub pbFrontView_MouseUp(sender As Object, e As MouseEventArgs) Handles pbFrontView.MouseUp
        _Previous = Nothing
    End Sub

    Private Sub btnNewFront_Click(sender As System.Object, e As System.EventArgs) Handles btnNewFront.Click
        ' Resets the front view to its template and drops any unsaved strokes.
        pbFrontView.Image = My.Resources.pet_front_view
    End Sub

    Private Sub btnModifyFront_Click(sender As System.Object, e As System.EventArgs) Handles btnModifyFront.Click
        If btnModifyFront.Text = "Modify" Then
            If IsNothing(pbFrontView.Image) Then
                pbFrontView.Image = My.Resources.pet_front_view
            End If
            _StartDraw = True
            btnModifyFront.Text = "Save"
        Else
            _StartDraw = False
            ' The front view is written to pet_front.jpg under SettingLoc; the file is overwritten
            ' on each save.
            pbFrontView.Image.Save(SettingLoc & "\pet_front.jpg")
            pbFrontView.ImageLocation = SettingLoc & "\pet_front.jpg"
            txtFrontView.Text = "pet_front.jpg"
            btnModifyFront.Text = "Modify"
        End If
    End Sub

    Private Sub btnRevertFront_Click(sender As System.Object, e As System.EventArgs) Handles btnRevertFront.Click
        If txtFrontView.Text <> "" Then
            If IO.File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtFrontView.Text) Then
                pbFrontView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtFrontView.Text
            End If
        End If
    End Sub

    Private Sub pbBottomView_MouseDown(sender As Object, e As MouseEventArgs) Handles pbBottomView.MouseDown
        _Previous = e.Location
        ' Starts a bottom-view stroke at the press point.
        pbBottomView_MouseMove(sender, e)
    End Sub

    Private Sub pbBottomView_MouseHover(sender As Object, e As EventArgs) Handles pbBottomView.MouseHover
        If _StartDraw = True Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub pbBottomView_MouseLeave(sender As Object, e As EventArgs) Handles pbBottomView.MouseLeave
        If _StartDraw = True Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub pbBottomView_MouseMove(sender As Object, e As MouseEventArgs) Handles pbBottomView.MouseMove
        If _StartDraw = True AndAlso _Previous.HasValue Then
            Using g As Graphics = Graphics.FromImage(pbBottomView.Image)
                Dim objPen As Pen
                objPen = New Pen(Color.Black, 3)
                g.DrawLine(objPen, _Previous.Value, e.Location)
            End Using

            ' Repaints the bottom view so the segment just drawn into its bitmap shows on screen.
            pbBottomView.Invalidate()
            _Previous = e.Location
        End If
    End Sub

    Private Sub pbBottomView_MouseUp(sender As Object, e As MouseEventArgs) Handles pbBottomView.MouseUp
        _Previous = Nothing
    End Sub

    Private Sub btnNewBottom_Click(sender As System.Object, e As System.EventArgs) Handles btnNewBottom.Click
        pbBottomView.Image = My.Resources.pet_bottom_view
    End Sub

    Private Sub btnModifyBottom_Click(sender As System.Object, e As System.EventArgs) Handles btnModifyBottom.Click
        If btnModifyBottom.Text = "Modify" Then
            If IsNothing(pbBottomView.Image) Then
                pbBottomView.Image = My.Resources.pet_bottom_view
            End If
            _StartDraw = True
            btnModifyBottom.Text = "Save"
        Else
            _StartDraw = False
            ' Saves the bottom view bitmap as pet_bottom.jpg under SettingLoc.
            pbBottomView.Image.Save(SettingLoc & "\pet_bottom.jpg")
            pbBottomView.ImageLocation = SettingLoc & "\pet_bottom.jpg"
            txtBottomView.Text = "pet_bottom.jpg"
            btnModifyBottom.Text = "Modify"
        End If
    End Sub

    Private Sub btnRevertBottom_Click(sender As System.Object, e As System.EventArgs) Handles btnRevertBottom.Click
        If txtBottomView.Text <> "" Then
            ' Restores the bottom view from the job folder only when a file name is recorded and
            ' the file exists.
            If IO.File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtBottomView.Text) Then
                pbBottomView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & txtBottomView.Text
            End If
        End If
    End Sub

    Private Sub SBtnSave_Click(sender As System.Object, e As System.EventArgs) Handles SBtnSave.Click
        ' The popup's edited prefix is copied to the shared setting before it is saved, so the
        ' save call persists the new value.
        WELSALIXAdmin3x.varPetJobSheetPrefix = txtPetJobSheetPrefix.Text
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        ixlavel.BmoOnline.clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        ' Copies the saved prefix into txtPrefix so the form shows the new value after saving.
        txtPrefix.Text = WELSALIXAdmin3x.varPetJobSheetPrefix
    End Sub
End Class
