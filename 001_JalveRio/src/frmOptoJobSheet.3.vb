' Toolbar handlers for the job sheet form: save as new, open, update, delete and upload images.
' Save and update read the on-screen fields into a job sheet record plus two extension records,
' tagged "previous" and "prescription", and pass all three to clsOptoJobSheet. Photos are then
' copied into a per-job folder under generalImgPath\jobsheet, and the job is reloaded from storage
' to refresh the form. The upload handler later reads images back from that folder layout. The
' form-level selectedjobuuid ties the actions together: update, delete and upload all do nothing
' useful until a save or open has set it.
Imports DevExpress.XtraReports.UI
Imports System.IO
Imports DevExpress.XtraEditors
Imports System.Data.OleDb
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports System.Net.Mail
Imports MultiColumnComboBoxDemo
Partial Public Class frmOptoJobSheet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates a new job sheet from the form, even when one is already loaded. Any failure or
    ''' cancel leaves the form as it was. Success switches the form onto the newly saved job.
    ''' </summary>
    Private Sub tsBtnSaveAs_Click(sender As Object, e As EventArgs) Handles tsBtnSaveAs.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The customer is recorded in the Tag of txtCustomerName, not its text, so typing a name
        ' without selecting a customer still blocks the save.
        If txtCustomerName.Tag = "" Then
            MsgBox("Please select a customer")
        Else
            Dim js As clsOptoJobSheet.optoJobSheet = populateJS()
            Dim jsExtPrev As clsOptoJobSheet.optoJobSheet_ext = populateJSPrev()
            Dim jsExtPres As clsOptoJobSheet.optoJobSheet_ext = populateJSPres()

            Dim cls As New clsOptoJobSheet
            ' The job number is read before saving. It names the folder the six property-grid
            ' photos are copied into, while the eye images below use js.jobno instead.
            Dim jobno As Integer = cls.getJobNumber()
            Dim jobuuid As String = cls.saveJobSheet(js, jsExtPrev, jsExtPres)
            ' saveJobSheet signals failure with the string "0"; any other value is taken as the
            ' new job's uuid.
            If jobuuid = "0" Then
                MsgBox("Job sheet save failed")
            Else
                MsgBox("Job sheet saved")

                Dim prop As New clsOptoJobSheetProperties
                ' The property grid's selected object holds the photo source paths; the New
                ' instance on the previous line is replaced here.
                prop = pgcOptoJobSheetImg.SelectedObject
                ' Each photo is copied only when its path is non-empty and the file exists. An
                ' exception from any copy ends the remaining copies, and flow continues to the
                ' reload below.
                Try
                    If prop.photoNewPath1.ToString <> "" And File.Exists(prop.photoNewPath1.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(prop.photoNewPath1.ToString, 0, generalImgPath & "\jobsheet\" & jobno)
                    End If
                    If prop.photoNewPath2.ToString <> "" And File.Exists(prop.photoNewPath2.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(prop.photoNewPath2.ToString, 0, generalImgPath & "\jobsheet\" & jobno)
                    End If
                    If prop.photoNewPath3.ToString <> "" And File.Exists(prop.photoNewPath3.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(prop.photoNewPath3.ToString, 0, generalImgPath & "\jobsheet\" & jobno)
                    End If
                    If prop.photoNewPath4.ToString <> "" And File.Exists(prop.photoNewPath4.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(prop.photoNewPath4.ToString, 0, generalImgPath & "\jobsheet\" & jobno)
                    End If
                    If prop.photoNewPath5.ToString <> "" And File.Exists(prop.photoNewPath5.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(prop.photoNewPath5.ToString, 0, generalImgPath & "\jobsheet\" & jobno)
                    End If
                    If prop.photoNewPath6.ToString <> "" And File.Exists(prop.photoNewPath6.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(prop.photoNewPath6.ToString, 0, generalImgPath & "\jobsheet\" & jobno)
                    End If

                    If pbREye.Image IsNot Nothing And File.Exists(pbREye.ImageLocation.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(pbREye.ImageLocation.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                    End If

                    If pbLEye.Image IsNot Nothing And File.Exists(pbLEye.ImageLocation.ToString) Then
                        inventory3x_cls.copyPhotoToPOS(pbLEye.ImageLocation.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                    End If
                Catch ex As Exception

                End Try

                ' The form is cleared and then repopulated from storage, so what is shown reflects
                ' what was actually saved rather than what was typed.
                clear()
                ' After the save, getJobNumber is called again, so the box receives whatever
                ' number it returns now, not the number used for the photo folder above.
                txtJobNo.Text = cls.getJobNumber()

                ' The uuid is shared with the open dialog and stored here, so a later update,
                ' delete or upload acts on this new job.
                frmOptoJobSheetOpen.selectedjobuuid = jobuuid
                selectedjobuuid = jobuuid
                js = cls.loadJS(selectedjobuuid)
                jsExtPrev = cls.loadJSExt(selectedjobuuid, "previous")
                jsExtPres = cls.loadJSExt(selectedjobuuid, "prescription")
                loadJStoTextBox(js, jsExtPrev, jsExtPres)

                ' The list behind populatePHList is refreshed only when a customer uuid is set.
                If customeruuid <> "" Then
                    populatePHList(customeruuid)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' If the open dialog is already visible, this form closes instead of opening a second dialog;
    ''' otherwise the dialog is shown modally.
    ''' </summary>
    Private Sub tsBtnOpen_Click(sender As Object, e As EventArgs) Handles tsBtnOpen.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        If frmOptoJobSheetOpen.Visible = True Then
            Me.Close()
        Else
            frmOptoJobSheetOpen.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Stores the uuid even when it is empty, but loads and displays the job only for a non-empty
    ''' uuid. It uses the same three loads as the post-save refresh.
    ''' </summary>
    Sub openJobSheet(jobuuid As String)
        selectedjobuuid = jobuuid
        If selectedjobuuid <> "" Then
            Dim cls As New clsOptoJobSheet
            Dim js As clsOptoJobSheet.optoJobSheet = cls.loadJS(selectedjobuuid)
            Dim jsExtPrev As clsOptoJobSheet.optoJobSheet_ext = cls.loadJSExt(selectedjobuuid, "previous")
            Dim jsExtPres As clsOptoJobSheet.optoJobSheet_ext = cls.loadJSExt(selectedjobuuid, "prescription")
            loadJStoTextBox(js, jsExtPrev, jsExtPres)
        End If
    End Sub

    Private Sub tsBtnUpdate_Click(sender As Object, e As EventArgs) Handles tsBtnUpdate.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If txtCustomerName.Tag = "" Then
            MsgBox("Please select a customer")
        ElseIf selectedjobuuid = "" Then
            MsgBox("Please save as new job sheet")
        Else
            Dim js As clsOptoJobSheet.optoJobSheet = populateJS()
            Dim jsExtPrev As clsOptoJobSheet.optoJobSheet_ext = populateJSPrev()
            Dim jsExtPres As clsOptoJobSheet.optoJobSheet_ext = populateJSPres()
            ' The fields are rebuilt from the form, but the uuid comes from the loaded job so that
            ' the existing record is overwritten.
            js.jobuuid = selectedjobuuid

            Dim cls As New clsOptoJobSheet
            ' updateJobSheet reports success only by returning 1; any other value is shown as a
            ' failure.
            If cls.updateJobSheet(js, jsExtPrev, jsExtPres) = 1 Then
                MsgBox("Job sheet updated")

                Dim prop As New clsOptoJobSheetProperties
                ' Unlike Save As, these copies have no surrounding Try, so a copy exception leaves
                ' the handler before the form is cleared and reloaded. The folder uses js.jobno
                ' for all eight images.
                prop = pgcOptoJobSheetImg.SelectedObject
                If prop.photoNewPath1.ToString <> "" And File.Exists(prop.photoNewPath1.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(prop.photoNewPath1.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If
                If prop.photoNewPath2.ToString <> "" And File.Exists(prop.photoNewPath2.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(prop.photoNewPath2.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If
                If prop.photoNewPath3.ToString <> "" And File.Exists(prop.photoNewPath3.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(prop.photoNewPath3.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If
                If prop.photoNewPath4.ToString <> "" And File.Exists(prop.photoNewPath4.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(prop.photoNewPath4.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If
                If prop.photoNewPath5.ToString <> "" And File.Exists(prop.photoNewPath5.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(prop.photoNewPath5.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If
                If prop.photoNewPath6.ToString <> "" And File.Exists(prop.photoNewPath6.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(prop.photoNewPath6.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If

                If pbREye.Image IsNot Nothing And File.Exists(pbREye.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(pbREye.ImageLocation.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If

                If pbLEye.Image IsNot Nothing And File.Exists(pbLEye.ImageLocation.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(pbLEye.ImageLocation.ToString, 0, generalImgPath & "\jobsheet\" & js.jobno)
                End If

                ' Clears and reloads the same uuid, so the form shows the stored values. The job
                ' number box and customer list are not refreshed here.
                clear()
                frmOptoJobSheetOpen.selectedjobuuid = selectedjobuuid
                js = cls.loadJS(selectedjobuuid)
                jsExtPrev = cls.loadJSExt(selectedjobuuid, "previous")
                jsExtPres = cls.loadJSExt(selectedjobuuid, "prescription")
                loadJStoTextBox(js, jsExtPrev, jsExtPres)

            Else
                MsgBox("Job sheet update failed")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes only after a Yes answer and only when a job is loaded. The form is cleared only when
    ''' deleteJobSheet returns 1.
    ''' </summary>
    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        Dim answer As MsgBoxResult = MsgBox("Are you sure to delete this job?", MsgBoxStyle.YesNo, "Delete job")
        If answer = MsgBoxResult.Yes Then
            If selectedjobuuid <> "" Then
                Dim cls As New clsOptoJobSheet
                If cls.deleteJobSheet(selectedjobuuid) = 1 Then
                    MsgBox("Job sheet successfully deleted")
                    clear()
                Else
                    MsgBox("Job sheet delete failed")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uploads images for the loaded job, one request per file found on disk, up to eight files in
    ''' total.
    ''' </summary>
    Private Sub tsBtnUploadImg_Click(sender As Object, e As EventArgs) Handles tsBtnUploadImg.Click
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        If selectedjobuuid <> "" Then
            ' Without an internet connection nothing is attempted. With no job selected the
            ' handler exits silently.
            If generalFile.checkInternet() Then
                ' The folder is built from the job number shown in txtJobNo. Files are looked up
                ' there by name, so images must already have been copied into this folder.
                Dim foldername As String = generalImgPath & "\jobsheet\" & txtJobNo.Text
                Dim prop As New clsOptoJobSheetProperties
                prop = pgcOptoJobSheetImg.SelectedObject

                Dim count As Integer = 0


                ' Photo names come from the property grid. A missing file is skipped rather than
                ' reported, and only files found are counted.
                If IO.File.Exists(foldername & "\" & prop.photoName1) Then
                    ' The job uuid and the API key are sent as query parameters, and the local
                    ' file path is passed as the file to submit.
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & prop.photoName1)
                    count += 1
                End If
                If IO.File.Exists(foldername & "\" & prop.photoName2) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & prop.photoName2)
                    count += 1
                End If
                If IO.File.Exists(foldername & "\" & prop.photoName3) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & prop.photoName3)
                    count += 1
                End If
                If IO.File.Exists(foldername & "\" & prop.photoName4) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & prop.photoName4)
                    count += 1
                End If
                If IO.File.Exists(foldername & "\" & prop.photoName5) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & prop.photoName5)
                    count += 1
                End If
                If IO.File.Exists(foldername & "\" & prop.photoName6) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & prop.photoName6)
                    count += 1
                End If

                ' The eye image file names are read from the text boxes, not from the picture
                ' boxes' ImageLocation used when copying.
                If IO.File.Exists(foldername & "\" & txtLEye.Text) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & txtLEye.Text)
                    count += 1
                End If
                If IO.File.Exists(foldername & "\" & txtREye.Text) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink & "API/upload_file_jobsheet.php?itemuuid=" & selectedjobuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, foldername & "\" & txtREye.Text)
                    count += 1
                End If

                ' count is the number of files submitted, not confirmed successes; for example,
                ' three photos plus one eye image found gives "4 image(s) uploaded."
                If count > 0 Then
                    Dim frmTopMsgBox As New frmTopMsgBox
                    frmTopMsgBox.showMsg(count.ToString & " image(s) uploaded.", True, "Ok", True, "", False, "", False, 1300, False, True)
                Else
                    Dim frmTopMsgBox As New frmTopMsgBox
                    frmTopMsgBox.showMsg("No image to upload", True, "Ok", True, "", False, "", False, 1300, False, True)
                End If

            Else
                MsgBox("No Internet Connection")
            End If
        End If

    End Sub
End Class
