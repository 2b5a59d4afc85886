' Builds and fills a pet job sheet form: clear resets every control and the photo property object,
' and loadForm, which runs on Load, calls clear, fills in the pet and the next job number, and
' loads a saved sheet when selectedpetjobuuid is not empty. populateJS reads the controls back
' into a petJobsheet record. It turns each checkbox into 1 or 0, and it takes photo names and
' remarks from the object shown in the property grid. The receipt button stores the chosen
' receipt's uuid in txtReceiptNo.Tag and its number in the Text. Closing the form empties
' selectedpetjobuuid, so the next open starts as a new sheet.
Imports ixlavel
Imports ixlavel.clsPets
Partial Public Class frmPetJobSheet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' loadForm calls this first, so the pet name, pet tag and job number it sets afterward are not
    ''' wiped here.
    ''' </summary>
    Public Sub clear()
        txtReceiptNo.Text = ""
        ' The Tag holds the receipt uuid that populateJS saves as refuuid, so the text and the Tag
        ' are cleared together to keep them in step.
        txtReceiptNo.Tag = ""
        ' The prefix is restored from the shared setting instead of being blanked, so a new sheet
        ' starts with the configured prefix.
        txtPrefix.Text = WELSALIXAdmin3x.varPetJobSheetPrefix
        txtJobNo.Text = ""
        dtpJobDate.Value = Date.Now

        txtPetName.Text = ""
        txtPetName.Tag = ""
        txtCustomer.Text = ""

        chkBodyBiteButtLeg.Checked = False
        chkBodyOverWeight.Checked = False
        chkBodyUnderWeight.Checked = False
        chkBodyNormal.Checked = False
        chkSkinCoatDryCoat.Checked = False
        chkSkinCoatDandruffFlaking.Checked = False
        chkSkinCoatHotSpot.Checked = False
        chkSkinCoatRedSpot.Checked = False
        chkSkinCoatScalesCrusts.Checked = False
        chkSkinCoatItching.Checked = False
        chkSkinCoatTangle.Checked = False
        chkSkinCoatSmellySkin.Checked = False
        chkSkinCoatShedding.Checked = False
        chkSkinCoatYellowSkin.Checked = False
        chkSkinCoatNormal.Checked = False
        chkEyeTearStain.Checked = False
        chkEyeGum.Checked = False
        chkEyeEyeSkinRedness.Checked = False
        chkEyeInflammation.Checked = False
        chkEyeRedness.Checked = False
        chkEyeNormal.Checked = False

        chkEarDirty.Checked = False
        chkEarEarMite.Checked = False
        chkEarInfectInflammation.Checked = False
        chkEarSmelly.Checked = False
        chkEarSkinRedness.Checked = False
        chkEarWrinkleSkin.Checked = False
        chkEarDandruffFlaking.Checked = False
        chkEarNormal.Checked = False

        chkPawPawLickingChewing.Checked = False
        chkPawPawPadRedness.Checked = False
        chkPawDandruffFlaking.Checked = False
        chkPawSwollenPaw.Checked = False
        chkPawAllergy.Checked = False
        chkPawNormal.Checked = False

        chkOralBadBreath.Checked = False
        chkOralTarTar.Checked = False
        chkOralYelloish.Checked = False
        chkOralNormal.Checked = False

        chkOverallDiarrhea.Checked = False
        chkOverallAbnormalStool.Checked = False
        chkOverallFleaTick.Checked = False
        chkOverallWound.Checked = False
        chkOverallSarcoma.Checked = False
        chkOverallJointProblem.Checked = False
        chkOverallVomit.Checked = False
        chkOverallNormal.Checked = False

        txtRemark.Text = ""

        txtLSideView.Text = ""
        pbLSideView.ImageLocation = ""
        txtRSideView.Text = ""
        pbRSideView.ImageLocation = ""
        txtBackView.Text = ""
        pbBackView.ImageLocation = ""
        txtFrontView.Text = ""
        pbFrontView.ImageLocation = ""
        txtBottomView.Text = ""
        pbBottomView.ImageLocation = ""
        ' A new property object replaces the old one, so photos from a previous sheet cannot reach
        ' populateJS, which reads the grid's SelectedObject. The object is bound to the grid
        ' before its fields are set, and the Refresh further down redraws the grid with these
        ' values.
        petJobSheetProp = New clsPetJobSheetProperties
        pgcPetJobSheetImg.SelectedObject = petJobSheetProp
        petJobSheetProp.pet_jobsheetuuid = ""
        petJobSheetProp.photoName1 = ""
        petJobSheetProp.photoNewPath1 = ""
        ' Each of the six photo slots gets the noPhoto image with an empty name, path and remark.
        ' populateJS reads only the name and the remark of each slot.
        petJobSheetProp.photo1 = My.Resources.noPhoto
        petJobSheetProp.photoRemark1 = ""

        petJobSheetProp.photoName2 = ""
        petJobSheetProp.photoNewPath2 = ""
        petJobSheetProp.photo2 = My.Resources.noPhoto
        petJobSheetProp.photoRemark2 = ""

        petJobSheetProp.photoName3 = ""
        petJobSheetProp.photoNewPath3 = ""
        petJobSheetProp.photo3 = My.Resources.noPhoto
        petJobSheetProp.photoRemark3 = ""

        petJobSheetProp.photoName4 = ""
        petJobSheetProp.photoNewPath4 = ""
        petJobSheetProp.photo4 = My.Resources.noPhoto
        petJobSheetProp.photoRemark4 = ""

        petJobSheetProp.photoName5 = ""
        petJobSheetProp.photoNewPath5 = ""
        petJobSheetProp.photo5 = My.Resources.noPhoto
        petJobSheetProp.photoRemark5 = ""

        petJobSheetProp.photoName6 = ""
        petJobSheetProp.photoNewPath6 = ""
        petJobSheetProp.photo6 = My.Resources.noPhoto
        petJobSheetProp.photoRemark6 = ""
        pgcPetJobSheetImg.Refresh()
        ' The grid is handed to the property object's layout only after all values are set and the
        ' grid is redrawn.
        petJobSheetProp.layout(pgcPetJobSheetImg)

        ' Save As is turned back on each time the form is reset.
        tsBtnSaveAs.Enabled = True
    End Sub
    ''' <summary>
    ''' Copies the controls into a new record without validating anything. For example, the job
    ''' number text is copied as it stands.
    ''' </summary>
    Private Function populateJS() As petJobsheet
        Dim Rtn As New petJobsheet
        Rtn.pet_jobsheet_no = txtJobNo.Text
        ' The sheet uuid comes from the selectedpetjobuuid field, not from a control. FormClosed
        ' empties that field.
        Rtn.pet_jobsheetuuid = selectedpetjobuuid
        Rtn.pet_jobsheet_prefix = txtPrefix.Text
        Rtn.pet_jobsheet_date = dtpJobDate.Value
        ' Both Tags are set elsewhere, by btnLoadReceipt_Click and loadForm. If no receipt was
        ' picked, refuuid gets the empty Tag that clear left.
        Rtn.refuuid = txtReceiptNo.Tag
        Rtn.petuuid = txtPetName.Tag

        ' Each box is stored on its own as 1 when checked and 0 when not. The "normal" boxes are
        ' not tied to the others, so checking both chkEyeNormal and chkEyeRedness stores
        ' pet_eye_normal = 1 and pet_eye_redness = 1.
        Rtn.pet_body_bite_butt_leg = If(chkBodyBiteButtLeg.Checked, 1, 0)
        Rtn.pet_body_over_weight = If(chkBodyOverWeight.Checked, 1, 0)
        Rtn.pet_body_under_weight = If(chkBodyUnderWeight.Checked, 1, 0)
        Rtn.pet_body_normal = If(chkBodyNormal.Checked, 1, 0)
        Rtn.pet_skin_coat_dry_coat = If(chkSkinCoatDryCoat.Checked, 1, 0)
        Rtn.pet_skin_coat_dandruff_flaking = If(chkSkinCoatDandruffFlaking.Checked, 1, 0)
        Rtn.pet_skin_coat_hot_spot = If(chkSkinCoatHotSpot.Checked, 1, 0)
        Rtn.pet_skin_coat_red_spot = If(chkSkinCoatRedSpot.Checked, 1, 0)
        Rtn.pet_skin_coat_scales_crusts = If(chkSkinCoatScalesCrusts.Checked, 1, 0)
        Rtn.pet_skin_coat_itching = If(chkSkinCoatItching.Checked, 1, 0)
        Rtn.pet_skin_coat_tangle = If(chkSkinCoatTangle.Checked, 1, 0)
        Rtn.pet_skin_coat_smelly_skin = If(chkSkinCoatSmellySkin.Checked, 1, 0)
        Rtn.pet_skin_coat_shedding = If(chkSkinCoatShedding.Checked, 1, 0)
        Rtn.pet_skin_coat_yellow_skin = If(chkSkinCoatYellowSkin.Checked, 1, 0)
        Rtn.pet_skin_coat_normal = If(chkSkinCoatNormal.Checked, 1, 0)
        Rtn.pet_eye_tear_stain = If(chkEyeTearStain.Checked, 1, 0)
        Rtn.pet_eye_gum = If(chkEyeGum.Checked, 1, 0)
        Rtn.pet_eye_eye_skin_redness = If(chkEyeEyeSkinRedness.Checked, 1, 0)
        Rtn.pet_eye_inflammation = If(chkEyeInflammation.Checked, 1, 0)
        Rtn.pet_eye_redness = If(chkEyeRedness.Checked, 1, 0)
        Rtn.pet_eye_normal = If(chkEyeNormal.Checked, 1, 0)
        Rtn.pet_ear_dirty = If(chkEarDirty.Checked, 1, 0)
        Rtn.pet_ear_ear_mite = If(chkEarEarMite.Checked, 1, 0)
        Rtn.pet_ear_infect_inflammation = If(chkEarInfectInflammation.Checked, 1, 0)
        Rtn.pet_ear_smelly = If(chkEarSmelly.Checked, 1, 0)
        Rtn.pet_ear_skin_redness = If(chkEarSkinRedness.Checked, 1, 0)
        Rtn.pet_ear_wrinkle_skin = If(chkEarWrinkleSkin.Checked, 1, 0)
        Rtn.pet_ear_dandruff_flaking = If(chkEarDandruffFlaking.Checked, 1, 0)
        Rtn.pet_ear_normal = If(chkEarNormal.Checked, 1, 0)
        Rtn.pet_paw_paw_licking_chewing = If(chkPawPawLickingChewing.Checked, 1, 0)
        Rtn.pet_paw_paw_pad_redness = If(chkPawPawPadRedness.Checked, 1, 0)
        Rtn.pet_paw_dandruff_flaking = If(chkPawDandruffFlaking.Checked, 1, 0)
        Rtn.pet_paw_swollen_paw = If(chkPawSwollenPaw.Checked, 1, 0)
        Rtn.pet_paw_allergy = If(chkPawAllergy.Checked, 1, 0)
        Rtn.pet_paw_normal = If(chkPawNormal.Checked, 1, 0)
        Rtn.pet_oral_bad_breath = If(chkOralBadBreath.Checked, 1, 0)
        Rtn.pet_oral_tartar = If(chkOralTarTar.Checked, 1, 0)
        Rtn.pet_oral_yellowish = If(chkOralYelloish.Checked, 1, 0)
        Rtn.pet_oral_normal = If(chkOralNormal.Checked, 1, 0)
        Rtn.pet_overall_diarrhea = If(chkOverallDiarrhea.Checked, 1, 0)
        Rtn.pet_overall_abnormal_stool = If(chkOverallAbnormalStool.Checked, 1, 0)
        Rtn.pet_overall_flea_tick = If(chkOverallFleaTick.Checked, 1, 0)
        Rtn.pet_overall_wound = If(chkOverallWound.Checked, 1, 0)
        Rtn.pet_overall_sarcoma = If(chkOverallSarcoma.Checked, 1, 0)
        Rtn.pet_overall_joint_problem = If(chkOverallJointProblem.Checked, 1, 0)
        Rtn.pet_overall_vomit = If(chkOverallVomit.Checked, 1, 0)
        Rtn.pet_overall_normal = If(chkOverallNormal.Checked, 1, 0)
        Rtn.pet_remark = txtRemark.Text


        ' The five drawing views are stored as the plain text of their text boxes.
        Rtn.pet_side_view_draw_L = txtLSideView.Text
        Rtn.pet_side_view_draw_R = txtRSideView.Text
        Rtn.pet_back_view_draw = txtBackView.Text
        Rtn.pet_front_view_draw = txtFrontView.Text
        Rtn.pet_bottom_view = txtBottomView.Text


        ' The new instance is replaced at once by the grid's SelectedObject, so the values read
        ' come from whatever object the grid shows, normally the one clear assigned and the user
        ' then edited.
        Dim vgc = New clsPetJobSheetProperties
        vgc = pgcPetJobSheetImg.SelectedObject

        ' For each of the six slots only the photo name and the remark go into the record. The
        ' path and the image do not.
        Rtn.pet_photo1 = vgc.photoName1
        Rtn.pet_photo_remark1 = vgc.photoRemark1

        Rtn.pet_photo2 = vgc.photoName2
        Rtn.pet_photo_remark2 = vgc.photoRemark2
        Rtn.pet_photo3 = vgc.photoName3
        Rtn.pet_photo_remark3 = vgc.photoRemark3
        Rtn.pet_photo4 = vgc.photoName4
        Rtn.pet_photo_remark4 = vgc.photoRemark4
        Rtn.pet_photo5 = vgc.photoName5
        Rtn.pet_photo_remark5 = vgc.photoRemark5
        Rtn.pet_photo6 = vgc.photoName6
        Rtn.pet_photo_remark6 = vgc.photoRemark6

        Return Rtn
    End Function
    ''' <summary>
    ''' Emptying the shared uuid makes the next loadForm skip the reload branch and open a blank
    ''' sheet.
    ''' </summary>
    Private Sub frmPetJobSheet_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        selectedpetjobuuid = ""
    End Sub
    ''' <summary>
    ''' Load only calls loadForm, which is public so it can be run again to reset the form.
    ''' </summary>
    Private Sub frmOptoJobSheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadForm()
    End Sub

    ''' <summary>
    ''' The order matters: clear must run before the pet and job number are set, or it would blank
    ''' them.
    ''' </summary>
    Public Sub loadForm()
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        clear()
        txtPetName.Text = petName
        txtPetName.Tag = petuuid
        ' The job number is filled in before the existing-sheet branch, so loadJStoTextBox has the
        ' last word on any field it sets.
        Dim petc = New clsPets(db_conn, WELSALIX3x)
        txtJobNo.Text = petc.getJobNumber


        ' An empty uuid means a new sheet, so nothing is loaded.
        If selectedpetjobuuid <> "" Then
            Dim tJB As petJobsheet = petc.loadPetJS(selectedpetjobuuid)
            loadJStoTextBox(tJB)
        End If

    End Sub

    Private Sub btnLoadReceipt_Click(sender As Object, e As EventArgs) Handles btnLoadReceipt.Click
        ' The current receipt text is passed to the dialog as its query.
        frmMatchedReceipts3x.transnoQ = txtReceiptNo.Text
        With frmMatchedReceipts3x
            ' The dialog is placed at this form's X position and at Y 200.
            .Location = New Point(Me.Location.X, 200)
            ' Setting SplitterDistance can throw when the value does not fit the splitter's size.
            ' The empty Catch lets the dialog open anyway.
            Try
                frmMatchedReceipts3x.SplitContainer1.SplitterDistance = 440
            Catch ex As Exception
            End Try
        End With
        ' ShowDialog blocks until the dialog closes, so selectedposuuid is read only after the
        ' user has finished choosing. If nothing was chosen, the Tag takes whatever that field
        ' still holds.
        frmMatchedReceipts3x.ShowDialog()
        txtReceiptNo.Tag = frmMatchedReceipts3x.selectedposuuid
        ' The displayed receipt number is looked up from the uuid through runningReceipt3x rather
        ' than taken from the dialog's text.
        txtReceiptNo.Text = runningReceipt3x.getReceiptNo(frmMatchedReceipts3x.selectedposuuid)

    End Sub
End Class
