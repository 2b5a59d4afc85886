' Loads a stored pet job sheet into this form and writes the form back to the database, either as
' a new sheet or over the loaded one. loadJStoTextBox copies a clsPets.petJobsheet into text
' boxes, checkboxes, five diagram picture boxes and a fresh clsPetJobSheetProperties object shown
' in pgcPetJobSheetImg. Both save handlers build a record with populateJS, write it through
' clsPets, copy newly chosen photos and on-disk diagram files into
' generalImgPath\petjobsheet\<sheet uuid>, then clear and reload the form from the database. State
' is shared through form fields: selectedpetjobuuid, petuuid, petName, petJobSheetProp and the
' grid's SelectedObject. Update needs selectedpetjobuuid, which a successful save-as sets from the
' uuid it gets back.
Imports DevExpress.XtraEditors
Imports System.IO
Imports ixlavel

Partial Public Class frmPetJobSheet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills every control from one job sheet record. Picture boxes and photos are resolved against
    ''' the folder named by the sheet uuid, so pjs.pet_jobsheetuuid must be set. A missing file
    ''' falls back to a built-in resource image.
    ''' </summary>
    Sub loadJStoTextBox(ByVal pjs As clsPets.petJobsheet)
        ' Used only for the name lookups below, both keyed by the pet uuid in the record.
        Dim pets As New clsPets(db_conn, WELSALIX3x)

        txtJobNo.Text = pjs.pet_jobsheet_no
        ' The sheet uuid kept in Tag is the folder name in every diagram path below, so it must be
        ' assigned before those paths are built.
        txtJobNo.Tag = pjs.pet_jobsheetuuid

        txtPrefix.Text = pjs.pet_jobsheet_prefix

        dtpJobDate.Value = pjs.pet_jobsheet_date

        ' Only the receipt number is shown; Tag keeps refuuid alongside it.
        txtReceiptNo.Text = runningReceipt3x.getReceiptNo(pjs.refuuid)
        txtReceiptNo.Tag = pjs.refuuid

        txtPetName.Text = pets.getPetNameFrompetuuid(pjs.petuuid)
        ' petName and petuuid are form-level copies of the selection. The save handlers treat an
        ' empty txtPetName.Tag as "no pet chosen".
        petName = txtPetName.Text
        txtPetName.Tag = pjs.petuuid
        petuuid = txtPetName.Tag

        txtCustomer.Text = pets.getCustomerNameFrompetuuid(pjs.petuuid)

        'body
        chkBodyBiteButtLeg.Checked = pjs.pet_body_bite_butt_leg
        chkBodyOverWeight.Checked = pjs.pet_body_over_weight
        chkBodyUnderWeight.Checked = pjs.pet_body_under_weight
        chkBodyNormal.Checked = pjs.pet_body_normal

        'skin
        chkSkinCoatDryCoat.Checked = pjs.pet_skin_coat_dry_coat
        chkSkinCoatDandruffFlaking.Checked = pjs.pet_skin_coat_dandruff_flaking
        chkSkinCoatHotSpot.Checked = pjs.pet_skin_coat_hot_spot
        chkSkinCoatRedSpot.Checked = pjs.pet_skin_coat_red_spot
        chkSkinCoatScalesCrusts.Checked = pjs.pet_skin_coat_scales_crusts
        chkSkinCoatItching.Checked = pjs.pet_skin_coat_itching
        chkSkinCoatTangle.Checked = pjs.pet_skin_coat_tangle
        chkSkinCoatSmellySkin.Checked = pjs.pet_skin_coat_smelly_skin
        chkSkinCoatShedding.Checked = pjs.pet_skin_coat_shedding
        chkSkinCoatYellowSkin.Checked = pjs.pet_skin_coat_yellow_skin
        chkSkinCoatNormal.Checked = pjs.pet_skin_coat_normal

        'eye 
        chkEyeTearStain.Checked = pjs.pet_eye_tear_stain
        chkEyeGum.Checked = pjs.pet_eye_gum
        chkEyeEyeSkinRedness.Checked = pjs.pet_eye_eye_skin_redness
        chkEyeInflammation.Checked = pjs.pet_eye_inflammation
        chkEyeRedness.Checked = pjs.pet_eye_redness
        chkEyeNormal.Checked = pjs.pet_eye_normal

        'ear 
        chkEarDirty.Checked = pjs.pet_ear_dirty
        chkEarEarMite.Checked = pjs.pet_ear_ear_mite
        chkEarInfectInflammation.Checked = pjs.pet_ear_infect_inflammation
        chkEarSmelly.Checked = pjs.pet_ear_smelly
        chkEarSkinRedness.Checked = pjs.pet_ear_skin_redness
        chkEarWrinkleSkin.Checked = pjs.pet_ear_wrinkle_skin
        chkEarDandruffFlaking.Checked = pjs.pet_ear_dandruff_flaking
        chkEarNormal.Checked = pjs.pet_ear_normal

        'paw
        chkPawPawLickingChewing.Checked = pjs.pet_paw_paw_licking_chewing
        chkPawPawPadRedness.Checked = pjs.pet_paw_paw_pad_redness
        chkPawDandruffFlaking.Checked = pjs.pet_paw_dandruff_flaking
        chkPawSwollenPaw.Checked = pjs.pet_paw_swollen_paw
        chkPawAllergy.Checked = pjs.pet_paw_allergy
        chkPawNormal.Checked = pjs.pet_paw_normal

        'oral
        chkOralBadBreath.Checked = pjs.pet_oral_bad_breath
        chkOralTarTar.Checked = pjs.pet_oral_tartar
        chkOralYelloish.Checked = pjs.pet_oral_yellowish
        chkOralNormal.Checked = pjs.pet_oral_normal

        'overall
        chkOverallDiarrhea.Checked = pjs.pet_overall_diarrhea
        chkOverallAbnormalStool.Checked = pjs.pet_overall_abnormal_stool
        chkOverallFleaTick.Checked = pjs.pet_overall_flea_tick
        chkOverallWound.Checked = pjs.pet_overall_wound
        chkOverallSarcoma.Checked = pjs.pet_overall_sarcoma
        chkOverallJointProblem.Checked = pjs.pet_overall_joint_problem
        chkOverallVomit.Checked = pjs.pet_overall_vomit
        chkOverallNormal.Checked = pjs.pet_overall_normal

        'remarks
        txtRemark.Text = pjs.pet_remark

        'side view L
        txtLSideView.Text = pjs.pet_side_view_draw_L
        ' Clearing ImageLocation first drops any path left from a previously shown sheet. In the
        ' fallback branch it stays "", and File.Exists("") is false, so the save handlers do not
        ' copy the built-in resource image. Example: an empty pet_side_view_draw_L gives a path
        ' ending in "\" that names a directory, File.Exists returns false, and the default side
        ' view is shown.
        pbLSideView.ImageLocation = ""
        If File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_side_view_draw_L) Then
            pbLSideView.SizeMode = PictureBoxSizeMode.StretchImage
            pbLSideView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_side_view_draw_L
        Else
            pbLSideView.SizeMode = PictureBoxSizeMode.StretchImage
            ' Setting Image leaves ImageLocation empty, which the save handlers rely on to tell a
            ' default picture from a real file.
            pbLSideView.Image = My.Resources.pet_side_view_L
        End If
        'side view R
        txtRSideView.Text = pjs.pet_side_view_draw_R
        ' Same pattern as the left side view: clear the location, show the stored file if it
        ' exists, else the built-in right side view.
        pbRSideView.ImageLocation = ""
        If File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_side_view_draw_R) Then
            pbRSideView.SizeMode = PictureBoxSizeMode.StretchImage
            pbRSideView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_side_view_draw_R
        Else
            pbRSideView.SizeMode = PictureBoxSizeMode.StretchImage
            pbRSideView.Image = My.Resources.pet_side_view_R
        End If
        'back view
        txtBackView.Text = pjs.pet_back_view_draw
        ' Back, front and bottom views repeat the same file-or-resource choice, each with its own
        ' record field and default image.
        pbBackView.ImageLocation = ""
        If File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_back_view_draw) Then
            pbBackView.SizeMode = PictureBoxSizeMode.StretchImage
            pbBackView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_back_view_draw
        Else
            pbBackView.SizeMode = PictureBoxSizeMode.StretchImage
            pbBackView.Image = My.Resources.pet_back_view
        End If
        'front view
        txtFrontView.Text = pjs.pet_front_view_draw
        pbFrontView.ImageLocation = ""
        If File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_front_view_draw) Then
            pbFrontView.SizeMode = PictureBoxSizeMode.StretchImage
            pbFrontView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_front_view_draw
        Else
            pbFrontView.SizeMode = PictureBoxSizeMode.StretchImage
            pbFrontView.Image = My.Resources.pet_front_view
        End If
        'bottom view
        txtBottomView.Text = pjs.pet_bottom_view
        pbBottomView.ImageLocation = ""
        If File.Exists(generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_bottom_view) Then
            pbBottomView.SizeMode = PictureBoxSizeMode.StretchImage
            pbBottomView.ImageLocation = generalImgPath & "\petjobsheet\" & txtJobNo.Tag & "\" & pjs.pet_bottom_view
        Else
            pbBottomView.SizeMode = PictureBoxSizeMode.StretchImage
            pbBottomView.Image = My.Resources.pet_bottom_view
        End If

        '-----------------------------------------------------------------------------------------
        petJobSheetProp = New clsPetJobSheetProperties
        pgcPetJobSheetImg.SelectedObject = petJobSheetProp
        petJobSheetProp.pet_jobsheetuuid = pjs.pet_jobsheetuuid
        ' Same folder that the diagram paths above point to.
        Dim filedir As String = generalImgPath & "\petjobsheet\" & pjs.pet_jobsheetuuid
        ' An empty name makes the path end in a separator, which File.Exists reports as false.
        ' Because VB's And evaluates both sides, the outcome is the same as the "" test.
        If pjs.pet_photo1 <> "" And File.Exists(filedir & "\" & pjs.pet_photo1) Then
            petJobSheetProp.photoName1 = pjs.pet_photo1
            ' Reading all bytes into a MemoryStream closes the file before the Image is built, so
            ' the file on disk is not held open while the form shows it.
            Dim jobSheetImg1 As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filedir & "\" & pjs.pet_photo1)))
            petJobSheetProp.photo1 = jobSheetImg1
        Else
            ' The stored name is kept even when the file is missing, so the record still carries
            ' it. Only the displayed image falls back to noPhoto.
            petJobSheetProp.photoName1 = pjs.pet_photo1
            petJobSheetProp.photo1 = My.Resources.noPhoto
        End If
        ' The save handlers copy a photo only when its new path is non-empty and exists. Resetting
        ' it here means that merely loading a sheet triggers no copy.
        petJobSheetProp.photoNewPath1 = ""
        petJobSheetProp.photoRemark1 = pjs.pet_photo_remark1

        If pjs.pet_photo2 <> "" And File.Exists(filedir & "\" & pjs.pet_photo2) Then
            petJobSheetProp.photoName2 = pjs.pet_photo2
            Dim jobSheetImg2 As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filedir & "\" & pjs.pet_photo2)))
            petJobSheetProp.photo2 = jobSheetImg2
        Else
            petJobSheetProp.photoName2 = pjs.pet_photo2
            petJobSheetProp.photo2 = My.Resources.noPhoto
        End If
        petJobSheetProp.photoNewPath2 = ""
        petJobSheetProp.photoRemark2 = pjs.pet_photo_remark2

        If pjs.pet_photo3 <> "" And File.Exists(filedir & "\" & pjs.pet_photo3) Then
            petJobSheetProp.photoName3 = pjs.pet_photo3
            Dim jobSheetImg3 As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filedir & "\" & pjs.pet_photo3)))
            petJobSheetProp.photo3 = jobSheetImg3
        Else
            petJobSheetProp.photoName3 = pjs.pet_photo3
            petJobSheetProp.photo3 = My.Resources.noPhoto
        End If
        petJobSheetProp.photoNewPath3 = ""
        petJobSheetProp.photoRemark3 = pjs.pet_photo_remark3

        If pjs.pet_photo4 <> "" And File.Exists(filedir & "\" & pjs.pet_photo4) Then
            petJobSheetProp.photoName4 = pjs.pet_photo4
            Dim jobSheetImg4 As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filedir & "\" & pjs.pet_photo4)))
            petJobSheetProp.photo4 = jobSheetImg4
        Else
            petJobSheetProp.photoName4 = pjs.pet_photo4
            petJobSheetProp.photo4 = My.Resources.noPhoto
        End If
        petJobSheetProp.photoNewPath4 = ""
        petJobSheetProp.photoRemark4 = pjs.pet_photo_remark4

        If pjs.pet_photo5 <> "" And File.Exists(filedir & "\" & pjs.pet_photo5) Then
            petJobSheetProp.photoName5 = pjs.pet_photo5
            Dim jobSheetImg5 As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filedir & "\" & pjs.pet_photo5)))
            petJobSheetProp.photo5 = jobSheetImg5
        Else
            petJobSheetProp.photoName5 = pjs.pet_photo5
            petJobSheetProp.photo5 = My.Resources.noPhoto
        End If
        petJobSheetProp.photoNewPath5 = ""
        petJobSheetProp.photoRemark5 = pjs.pet_photo_remark5

        If pjs.pet_photo6 <> "" And File.Exists(filedir & "\" & pjs.pet_photo6) Then
            petJobSheetProp.photoName6 = pjs.pet_photo6
            Dim jobSheetImg6 As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(filedir & "\" & pjs.pet_photo6)))
            petJobSheetProp.photo6 = jobSheetImg6
        Else
            petJobSheetProp.photoName6 = pjs.pet_photo6
            petJobSheetProp.photo6 = My.Resources.noPhoto
        End If
        petJobSheetProp.photoNewPath6 = ""
        petJobSheetProp.photoRemark6 = pjs.pet_photo_remark6
        ' The grid is refreshed after all six slots are filled so it shows the final values, then
        ' the properties object lays itself out against the grid.
        pgcPetJobSheetImg.Refresh()
        petJobSheetProp.layout(pgcPetJobSheetImg)
    End Sub

    ''' <summary>
    ''' Saves the form as a new job sheet. The uuid returned by the save becomes both the photo
    ''' folder name and the sheet that later Update clicks target.
    ''' </summary>
    Private Sub tsBtnSaveAs_Click(sender As Object, e As EventArgs) Handles tsBtnSaveAs.Click
        ' Nothing is written while the account is flagged as expired.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' An empty Tag means no pet uuid is attached, so there is no pet to save against.
        If txtPetName.Tag = "" Then
            BmoOnline.clsTopMostMessageBox.Show("", "Please select a pet.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim pet_jobsheet As clsPets.petJobsheet

        ' populateJS turns the current controls into a record. No uuid is set here, unlike in the
        ' update path.
        pet_jobsheet = populateJS()

        Dim pets As New clsPets(db_conn, WELSALIX3x)

        Dim js As Integer = pets.getJobNumber

        ' "0" means the save failed. Any other value is used below as the new sheet's uuid.
        Dim returnStatus As String = pets.savePetJobSheet(pet_jobsheet)

        If returnStatus <> "0" Then
            BmoOnline.clsTopMostMessageBox.Show("", "Pet job sheet saved.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim petJobSheetProp As New clsPetJobSheetProperties
            ' Takes the object loadJStoTextBox placed in the grid, which carries any new photo
            ' paths picked since loading.
            petJobSheetProp = pgcPetJobSheetImg.SelectedObject
            ' Any exception from the copies is swallowed, so the saved record stands and the form
            ' still reloads even if some files did not reach the new folder.
            Try
                ' Each slot is copied only when a new source file was chosen and still exists. The
                ' destination folder is named by the returned uuid, matching where loadJStoTextBox
                ' looks.
                If petJobSheetProp.photoNewPath1.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath1.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath1.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If petJobSheetProp.photoNewPath2.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath2.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath2.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If petJobSheetProp.photoNewPath3.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath3.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath3.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If petJobSheetProp.photoNewPath4.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath4.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath4.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If petJobSheetProp.photoNewPath5.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath5.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath5.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If petJobSheetProp.photoNewPath6.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath6.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath6.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                'side view left/ right/ back/ front/bottom
                If pbLSideView.Image IsNot Nothing And File.Exists(pbLSideView.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(pbLSideView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If pbRSideView.Image IsNot Nothing And File.Exists(pbRSideView.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(pbRSideView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If pbBackView.Image IsNot Nothing And File.Exists(pbBackView.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(pbBackView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If pbFrontView.Image IsNot Nothing And File.Exists(pbFrontView.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(pbFrontView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If
                If pbBottomView.Image IsNot Nothing And File.Exists(pbBottomView.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(pbBottomView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & returnStatus)
                End If

            Catch ex As Exception

            End Try

            ' Clearing and then reloading from the database makes the screen show what was stored,
            ' including the new uuid in txtJobNo.Tag.
            clear()
            ' Both the other form's selection and this form's selectedpetjobuuid now point at the
            ' new sheet, so a following Update writes to it rather than the sheet first opened.
            frmOptoJobSheetOpen.selectedjobuuid = returnStatus
            selectedpetjobuuid = returnStatus
            pet_jobsheet = pets.loadPetJS(selectedpetjobuuid)
            loadJStoTextBox(pet_jobsheet)
        Else
            ' On failure no files are copied and the form keeps its unsaved contents.
            BmoOnline.clsTopMostMessageBox.Show("", "Pet job sheet save failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


    ''' <summary>
    ''' Overwrites the sheet in selectedpetjobuuid with the form contents, then copies new files
    ''' into that sheet's folder and reloads it.
    ''' </summary>
    Private Sub tsBtnUpdate_Click(sender As Object, e As EventArgs) Handles tsBtnUpdate.Click
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' Update needs a sheet that was saved or opened; a new, never-saved form has no uuid to
        ' update.
        If selectedpetjobuuid = "" Then
            BmoOnline.clsTopMostMessageBox.Show("", "Please save pet first.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If txtPetName.Tag = "" Then
            BmoOnline.clsTopMostMessageBox.Show("", "Please select a pet.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim pet_jobsheet As clsPets.petJobsheet

        pet_jobsheet = populateJS()
        ' populateJS does not carry the uuid, so it is set here to choose which row
        ' updatePetJobSheet changes.
        pet_jobsheet.pet_jobsheetuuid = selectedpetjobuuid

        Dim pets As New clsPets(db_conn, WELSALIX3x)

        ' Only a return value of 1 counts as success. Any other value shows the failure message
        ' and skips copying and reloading.
        If pets.updatePetJobSheet(pet_jobsheet) = 1 Then
            BmoOnline.clsTopMostMessageBox.Show("", "Pet job sheet updated.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim petJobSheetProp As New clsPetJobSheetProperties
            ' Same grid object as in save-as, read back to find photos chosen since the last load.
            petJobSheetProp = pgcPetJobSheetImg.SelectedObject

            ' There is no Try here, unlike in tsBtnSaveAs_Click. An exception from these copies
            ' leaves the handler after the record is already updated and before the form reloads.
            If petJobSheetProp.photoNewPath1.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath1.ToString) Then
                ' Destination is the sheet's existing folder, the same one loadJStoTextBox reads
                ' photos from.
                inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath1.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If petJobSheetProp.photoNewPath2.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath2.ToString) Then
                inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath2.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If petJobSheetProp.photoNewPath3.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath3.ToString) Then
                inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath3.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If petJobSheetProp.photoNewPath4.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath4.ToString) Then
                inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath4.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If petJobSheetProp.photoNewPath5.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath5.ToString) Then
                inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath5.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If petJobSheetProp.photoNewPath6.ToString <> "" And File.Exists(petJobSheetProp.photoNewPath6.ToString) Then
                inventory3x_cls.copyPhotoToPOS(petJobSheetProp.photoNewPath6.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            'side view left/ right/ back/ front/bottom
            If pbLSideView.Image IsNot Nothing And File.Exists(pbLSideView.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(pbLSideView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If pbRSideView.Image IsNot Nothing And File.Exists(pbRSideView.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(pbRSideView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If pbBackView.Image IsNot Nothing And File.Exists(pbBackView.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(pbBackView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If pbFrontView.Image IsNot Nothing And File.Exists(pbFrontView.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(pbFrontView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If
            If pbBottomView.Image IsNot Nothing And File.Exists(pbBottomView.ImageLocation.ToString) Then
                inventory3x_cls.copyPhotoToPOS(pbBottomView.ImageLocation.ToString, 0, generalImgPath & "\petjobsheet\" & pet_jobsheet.pet_jobsheetuuid)
            End If

            ' Reload under the same uuid so the form, including reset photoNewPath values, matches
            ' the stored record.
            clear()
            frmOptoJobSheetOpen.selectedjobuuid = selectedpetjobuuid
            pet_jobsheet = pets.loadPetJS(selectedpetjobuuid)
            loadJStoTextBox(pet_jobsheet)
        Else
            ' The record and the files stay as they were, and the form keeps the edited values.
            BmoOnline.clsTopMostMessageBox.Show("", "Pet job sheet update failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
