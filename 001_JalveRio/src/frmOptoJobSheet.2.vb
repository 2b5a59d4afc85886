' Moves one optometry job sheet between this form's controls and the records of clsOptoJobSheet.
' loadForm resets the form with clear and takes a fresh job number. When selectedjobuuid is set,
' it also loads the main record and two extension records, keyed "previous" and "prescription",
' and loadJStoTextBox spreads them over the controls. populateJS, populateJSPrev and
' populateJSPres go the other way: they read the controls into new records and turn each checkbox
' into a 1/0 flag. The six photo slots live in optoJobSheetProp, which the property grid
' pgcOptoJobSheetImg displays, and populateJS reads them back through the grid's SelectedObject,
' so both must refer to the same object. Form-level state shared across these methods includes
' selectedjobuuid, customeruuid, customerName and generalImgPath.
Imports DevExpress.Printing
Imports System.IO

Partial Public Class frmOptoJobSheet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blanks the current, previous and prescription panels and the photo and eye-drawing areas.
    ''' The customer name box is not touched, so loadForm sets it after calling this.
    ''' </summary>
    Sub clear()
        Me.txtReceiptNo.Text = ""
        Me.txtReceiptNo.Tag = ""
        ' The prefix comes from the admin setting, not from any stored job, so a new sheet always
        ' starts with the configured prefix.
        Me.txtPrefix.Text = WELSALIXAdmin3x.varOptoJobSheetPrefix
        Me.txtJobNo.Text = ""
        Me.dtpJobDate.Value = Date.Now
        ' Current details default to printed, while the previous and prescription panels below
        ' default to not printed.
        Me.chkPrintInfo.Checked = True

        Me.txtRSPH.Text = ""
        Me.txtRCYL.Text = ""
        Me.txtRAX.Text = ""
        Me.txtRADD.Text = ""
        Me.txtRVA.Text = ""
        Me.txtRADDVA.Text = ""
        Me.txtRSegHT.Text = ""
        Me.txtROCHT.Text = ""

        Me.txtLSPH.Text = ""
        Me.txtLCYL.Text = ""
        Me.txtLAX.Text = ""
        Me.txtLADD.Text = ""
        Me.txtLVA.Text = ""
        Me.txtLADDVA.Text = ""
        Me.txtLSegHT.Text = ""
        Me.txtLOCHT.Text = ""

        Me.txtNPD.Text = ""
        Me.txtRPD.Text = ""
        Me.txtLPD.Text = ""
        Me.txtRBC.Text = ""
        Me.txtLBC.Text = ""
        Me.txtRDIA.Text = ""
        Me.txtLDIA.Text = ""

        Me.cboType.Text = ""
        Me.txtFrame.Text = ""
        Me.txtLenses.Text = ""
        Me.txtRemark.Text = ""
        Me.txtHistory.Text = ""

        'opto_js_photo
        optoJobSheetProp = New clsOptoJobSheetProperties
        ' A new properties object is bound to the grid before its fields are filled. populateJS
        ' later reads photos from the grid's SelectedObject, so the grid and optoJobSheetProp must
        ' stay the same instance.
        Me.pgcOptoJobSheetImg.SelectedObject = optoJobSheetProp
        optoJobSheetProp.jobuuid = ""
        optoJobSheetProp.jobNo = ""
        ' Each of the six slots gets an empty name and new path, the noPhoto placeholder, printing
        ' on, and an empty remark. Unlike the eye drawings, photos default to printed.
        optoJobSheetProp.photoName1 = "" : optoJobSheetProp.photoNewPath1 = "" : optoJobSheetProp.photo1 = My.Resources.noPhoto : optoJobSheetProp.photoPrint1 = True : optoJobSheetProp.photoRemark1 = ""
        optoJobSheetProp.photoName2 = "" : optoJobSheetProp.photoNewPath2 = "" : optoJobSheetProp.photo2 = My.Resources.noPhoto : optoJobSheetProp.photoPrint2 = True : optoJobSheetProp.photoRemark2 = ""
        optoJobSheetProp.photoName3 = "" : optoJobSheetProp.photoNewPath3 = "" : optoJobSheetProp.photo3 = My.Resources.noPhoto : optoJobSheetProp.photoPrint3 = True : optoJobSheetProp.photoRemark3 = ""
        optoJobSheetProp.photoName4 = "" : optoJobSheetProp.photoNewPath4 = "" : optoJobSheetProp.photo4 = My.Resources.noPhoto : optoJobSheetProp.photoPrint4 = True : optoJobSheetProp.photoRemark4 = ""
        optoJobSheetProp.photoName5 = "" : optoJobSheetProp.photoNewPath5 = "" : optoJobSheetProp.photo5 = My.Resources.noPhoto : optoJobSheetProp.photoPrint5 = True : optoJobSheetProp.photoRemark5 = ""
        optoJobSheetProp.photoName6 = "" : optoJobSheetProp.photoNewPath6 = "" : optoJobSheetProp.photo6 = My.Resources.noPhoto : optoJobSheetProp.photoPrint6 = True : optoJobSheetProp.photoRemark6 = ""

        ' The grid is refreshed so it shows the values written after binding, and only then is the
        ' grid handed to layout.
        Me.pgcOptoJobSheetImg.Refresh()
        optoJobSheetProp.layout(pgcOptoJobSheetImg)

        'opto_js_eye
        Me.txtLEye.Text = ""
        Me.txtRemarkL.Text = ""
        ' The eye picture boxes lose their file location and their print boxes are unchecked, so a
        ' cleared sheet prints no drawings.
        pbLEye.ImageLocation = ""
        chkPrintLEye.Checked = False
        Me.txtREye.Text = ""
        Me.txtRemarkR.Text = ""
        pbREye.ImageLocation = ""
        chkPrintREye.Checked = False
        Me.chkPrintInfoPrev.Checked = False
        Me.txtRSPHPrev.Text = ""
        Me.txtRCYLPrev.Text = ""
        Me.txtRAXPrev.Text = ""
        Me.txtRADDPrev.Text = ""
        Me.txtRVAPrev.Text = ""
        Me.txtRADDVAPrev.Text = ""

        Me.txtLSPHPrev.Text = ""
        Me.txtLCYLPrev.Text = ""
        Me.txtLAXPrev.Text = ""
        Me.txtLADDPrev.Text = ""
        Me.txtLVAPrev.Text = ""
        Me.txtLADDVAPrev.Text = ""

        Me.txtRSegHTPrev.Text = ""
        Me.txtLSegHTPrev.Text = ""
        Me.txtNPDPrev.Text = ""
        Me.txtRPDPrev.Text = ""
        Me.txtLPDPrev.Text = ""
        Me.txtROCHTPrev.Text = ""
        Me.txtLOCHTPrev.Text = ""
        Me.txtRBCPrev.Text = ""
        Me.txtLBCPrev.Text = ""
        Me.txtRDIAPrev.Text = ""
        Me.txtLDIAPrev.Text = ""

        Me.cboTypePrev.Text = ""

        Me.chkPrintInfoPres.Checked = False
        Me.txtRSPHPres.Text = ""
        Me.txtRCYLPres.Text = ""
        Me.txtRAXPres.Text = ""
        Me.txtRADDPres.Text = ""
        Me.txtRVAPres.Text = ""
        Me.txtRADDVAPres.Text = ""

        Me.txtLSPHPres.Text = ""
        Me.txtLCYLPres.Text = ""
        Me.txtLAXPres.Text = ""
        Me.txtLADDPres.Text = ""
        Me.txtLVAPres.Text = ""
        Me.txtLADDVAPres.Text = ""

        Me.txtRSegHTPres.Text = ""
        Me.txtLSegHTPres.Text = ""
        Me.txtNPDPres.Text = ""
        Me.txtRPDPres.Text = ""
        Me.txtLPDPres.Text = ""
        Me.txtROCHTPres.Text = ""
        Me.txtLOCHTPres.Text = ""
        Me.txtRBCPres.Text = ""
        Me.txtLBCPres.Text = ""
        Me.txtRDIAPres.Text = ""
        Me.txtLDIAPres.Text = ""

        Me.cboTypePres.Text = ""

        ' Save As is enabled again every time the form is reset.
        Me.tsBtnSaveAs.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the main record from the current-details controls, the photo grid and the eye-drawing
    ''' fields. jobuuid comes from selectedjobuuid, so it stays empty for a sheet that was never
    ''' loaded. The prefix is taken from the admin setting, not from txtPrefix.
    ''' </summary>
    Private Function populateJS() As clsOptoJobSheet.optoJobSheet
        Dim js As New clsOptoJobSheet.optoJobSheet
        With js
            .branchuuid = WELSALIX3x.currentBranchUUID
            .jobuuid = selectedjobuuid
            .jobprefix = WELSALIXAdmin3x.varOptoJobSheetPrefix
            .jobno = txtJobNo.Text
            ' The receipt link depends on the visible text. If the receipt box is empty, refuuid
            ' is saved empty even when the Tag still holds an earlier uuid.
            If Me.txtReceiptNo.Text = "" Then
                .refuuid = ""
            Else
                .refuuid = Me.txtReceiptNo.Tag
            End If
            ' The customer uuid is carried in the name box's Tag, which loadForm and
            ' loadJStoTextBox both set.
            .customeruuid = Me.txtCustomerName.Tag
            .jobdate = Me.dtpJobDate.Value
            ' Print choices are stored as integers: 1 when checked, 0 otherwise.
            If chkPrintInfo.Checked = True Then
                .opto_print = 1
            Else
                .opto_print = 0
            End If

            ' Measurements are copied as typed text with no parsing or range checks, so an entry
            ' like "-1.25" is saved exactly as entered.
            .R_SPH = Me.txtRSPH.Text : .R_CYL = Me.txtRCYL.Text : .R_AX = Me.txtRAX.Text : .R_ADD = Me.txtRADD.Text : .R_VA = Me.txtRVA.Text : .R_ADD_VA = Me.txtRADDVA.Text
            .L_SPH = Me.txtLSPH.Text : .L_CYL = Me.txtLCYL.Text : .L_AX = Me.txtLAX.Text : .L_ADD = Me.txtLADD.Text : .L_VA = Me.txtLVA.Text : .L_ADD_VA = Me.txtLADDVA.Text

            .R_SEG_HT = Me.txtRSegHT.Text : .L_SEG_HT = Me.txtLSegHT.Text : .N_PD = Me.txtNPD.Text : .R_PD = Me.txtRPD.Text : .L_PD = Me.txtLPD.Text
            .R_OC_HT = Me.txtROCHT.Text : .L_OC_HT = Me.txtLOCHT.Text : .R_BC = Me.txtRBC.Text : .L_BC = Me.txtLBC.Text : .R_DIA = Me.txtRDIA.Text : .L_DIA = Me.txtLDIA.Text

            .lens_type = Me.cboType.Text
            .frame = Me.txtFrame.Text
            .lenses = Me.txtLenses.Text
            .remark = Me.txtRemark.Text
            .history = Me.txtHistory.Text

            ' Photo data comes from whatever object the grid currently shows. Only each slot's
            ' name, remark and print flag are saved; photoNewPath and the image itself are not
            ' copied into the record.
            Dim img As New clsOptoJobSheetProperties
            img = Me.pgcOptoJobSheetImg.SelectedObject
            ' The Boolean print flag of each slot becomes 1 for True and 0 otherwise, matching the
            ' integer flags used for opto_print.
            .photo1 = img.photoName1 : .photo_remark1 = img.photoRemark1 : If img.photoPrint1 = True Then .photo1_print = 1 Else .photo1_print = 0
            .photo2 = img.photoName2 : .photo_remark2 = img.photoRemark2 : If img.photoPrint2 = True Then .photo2_print = 1 Else .photo2_print = 0
            .photo3 = img.photoName3 : .photo_remark3 = img.photoRemark3 : If img.photoPrint3 = True Then .photo3_print = 1 Else .photo3_print = 0
            .photo4 = img.photoName4 : .photo_remark4 = img.photoRemark4 : If img.photoPrint4 = True Then .photo4_print = 1 Else .photo4_print = 0
            .photo5 = img.photoName5 : .photo_remark5 = img.photoRemark5 : If img.photoPrint5 = True Then .photo5_print = 1 Else .photo5_print = 0
            .photo6 = img.photoName6 : .photo_remark6 = img.photoRemark6 : If img.photoPrint6 = True Then .photo6_print = 1 Else .photo6_print = 0

            ' The eye drawing is saved as the file name in the text box, alongside its remark and
            ' the print checkbox as 1/0.
            .photo_eye_draw_R = Me.txtREye.Text : .photo_eye_draw_remark_R = Me.txtRemarkR.Text : If chkPrintREye.Checked = True Then .photo_eye_draw_print_R = 1 Else .photo_eye_draw_print_R = 0
            .photo_eye_draw_L = Me.txtLEye.Text : .photo_eye_draw_remark_L = Me.txtRemarkL.Text : If chkPrintLEye.Checked = True Then .photo_eye_draw_print_L = 1 Else .photo_eye_draw_print_L = 0

        End With
        Return js
    End Function

    ''' <summary>
    ''' Fills an extension record from the "previous" panel using the same measurement set as the
    ''' main record. Only jobuuid ties it to the job; no branch, customer or photo fields are set
    ''' here.
    ''' </summary>
    Private Function populateJSPrev() As clsOptoJobSheet.optoJobSheet_ext
        Dim js_prev As New clsOptoJobSheet.optoJobSheet_ext
        With js_prev
            .jobuuid = selectedjobuuid
            If chkPrintInfoPrev.Checked = True Then
                .opto_print = 1
            Else
                .opto_print = 0
            End If
            .R_SPH = Me.txtRSPHPrev.Text : .R_CYL = Me.txtRCYLPrev.Text : .R_AX = Me.txtRAXPrev.Text : .R_ADD = Me.txtRADDPrev.Text : .R_VA = Me.txtRVAPrev.Text : .R_ADD_VA = Me.txtRADDVAPrev.Text
            .L_SPH = Me.txtLSPHPrev.Text : .L_CYL = Me.txtLCYLPrev.Text : .L_AX = Me.txtLAXPrev.Text : .L_ADD = Me.txtLADDPrev.Text : .L_VA = Me.txtLVAPrev.Text : .L_ADD_VA = Me.txtLADDVAPrev.Text

            .R_SEG_HT = Me.txtRSegHTPrev.Text : .L_SEG_HT = Me.txtLSegHTPrev.Text : .N_PD = Me.txtNPDPrev.Text : .R_PD = Me.txtRPDPrev.Text : .L_PD = Me.txtLPDPrev.Text
            .R_OC_HT = Me.txtROCHTPrev.Text : .L_OC_HT = Me.txtLOCHTPrev.Text : .R_BC = Me.txtRBCPrev.Text : .L_BC = Me.txtLBCPrev.Text : .R_DIA = Me.txtRDIAPrev.Text : .L_DIA = Me.txtLDIAPrev.Text

            .lens_type = Me.cboTypePrev.Text
        End With
        Return js_prev
    End Function

    ''' <summary>
    ''' Same as populateJSPrev, but reads the prescription panel and its own print checkbox.
    ''' </summary>
    Private Function populateJSPres() As clsOptoJobSheet.optoJobSheet_ext
        Dim js_pres As New clsOptoJobSheet.optoJobSheet_ext
        With js_pres
            .jobuuid = selectedjobuuid
            If chkPrintInfoPres.Checked = True Then
                .opto_print = 1
            Else
                .opto_print = 0
            End If
            .R_SPH = Me.txtRSPHPres.Text : .R_CYL = Me.txtRCYLPres.Text : .R_AX = Me.txtRAXPres.Text : .R_ADD = Me.txtRADDPres.Text : .R_VA = Me.txtRVAPres.Text : .R_ADD_VA = Me.txtRADDVAPres.Text
            .L_SPH = Me.txtLSPHPres.Text : .L_CYL = Me.txtLCYLPres.Text : .L_AX = Me.txtLAXPres.Text : .L_ADD = Me.txtLADDPres.Text : .L_VA = Me.txtLVAPres.Text : .L_ADD_VA = Me.txtLADDVAPres.Text

            .R_SEG_HT = Me.txtRSegHTPres.Text : .L_SEG_HT = Me.txtLSegHTPres.Text : .N_PD = Me.txtNPDPres.Text : .R_PD = Me.txtRPDPres.Text : .L_PD = Me.txtLPDPres.Text
            .R_OC_HT = Me.txtROCHTPres.Text : .L_OC_HT = Me.txtLOCHTPres.Text : .R_BC = Me.txtRBCPres.Text : .L_BC = Me.txtLBCPres.Text : .R_DIA = Me.txtRDIAPres.Text : .L_DIA = Me.txtLDIAPres.Text

            .lens_type = Me.cboTypePres.Text
        End With
        Return js_pres
    End Function

    ''' <summary>
    ''' Loading only delegates to loadForm, which is Public so the same reset-and-load sequence can
    ''' be run again on an open form.
    ''' </summary>
    Private Sub frmOptoJobSheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadForm()
    End Sub

    ''' <summary>
    ''' The order matters. Controls are cleared, then the customer from the form-level fields is
    ''' shown, then a new job number is fetched. When editing, that number and the customer are
    ''' overwritten by loadJStoTextBox before the history lists are filled.
    ''' </summary>
    Public Sub loadForm()

        ' Both grids are unbound first, so rows from a previous job are not shown while the form
        ' reloads.
        Me.gcReceipt.DataSource = Nothing
        Me.gcPurchaseHistory.DataSource = Nothing

        Me.TopMost = WELSALIXAdmin3x.varTopMost
        clear()
        lblNPD.Text = WELSALIXAdmin3x.varJobSheetNPDText
        txtCustomerName.Text = customerName
        txtCustomerName.Tag = customeruuid
        Dim newJS As New clsOptoJobSheet
        ' A job number is fetched even when an existing job is about to be loaded; loadJStoTextBox
        ' then replaces it with the stored one.
        txtJobNo.Text = newJS.getJobNumber
        ' An empty selectedjobuuid means a new sheet, so nothing is loaded and the cleared
        ' defaults remain.
        If selectedjobuuid <> "" Then
            Dim js As clsOptoJobSheet.optoJobSheet = newJS.loadJS(selectedjobuuid)
            Dim js_pres As clsOptoJobSheet.optoJobSheet_ext
            ' The two extension records are fetched by the same job uuid and told apart only by
            ' the "previous" and "prescription" keys.
            Dim js_prev As clsOptoJobSheet.optoJobSheet_ext = newJS.loadJSExt(selectedjobuuid, "previous")
            js_pres = newJS.loadJSExt(selectedjobuuid, "prescription")
            loadJStoTextBox(js, js_prev, js_pres)
        End If
        ' Purchase history is filled only for a known customer. Because loadJStoTextBox resets
        ' customeruuid from the stored record, this check uses the loaded job's customer when
        ' editing.
        If customeruuid <> "" Then
            populatePHList(customeruuid)
        End If
        populateReceiptList("")
    End Sub

    ''' <summary>
    ''' Hands the typed receipt number and the customer to the matching-receipts dialog and shows it
    ''' modally. After it closes, the chosen receipt's uuid is stored in the Tag and its number in
    ''' the text box.
    ''' </summary>
    Private Sub btnLoadReceipt_Click(sender As Object, e As EventArgs) Handles btnLoadReceipt.Click
        frmMatchedReceipts3x.transnoQ = txtReceiptNo.Text
        frmMatchedReceipts3x.customeruuid = customeruuid
        frmMatchedReceipts3x.Location = New Point(Me.Location.X, 200)
        Try
            ' Any exception from setting the splitter position is ignored, so the dialog still
            ' opens even if that layout step fails.
            frmMatchedReceipts3x.SplitContainer1.SplitterDistance = 440
        Catch ex As Exception

        End Try
        frmMatchedReceipts3x.ShowDialog()
        txtReceiptNo.Tag = frmMatchedReceipts3x.selectedposuuid
        txtReceiptNo.Text = runningReceipt3x.getReceiptNo(frmMatchedReceipts3x.selectedposuuid)
        ' The receipt grid is reloaded for the chosen receipt only when a uuid came back, after
        ' the purchase-history grid's focused row is reset.
        If Me.txtReceiptNo.Tag <> "" Then
            Me.gvPurchaseHistory.FocusedRowHandle = -1
            populateReceiptList(Me.txtReceiptNo.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Inverse of the three populate functions: copies the main, previous and prescription records
    ''' into their controls. It also updates the form-level customerName and customeruuid, so later
    ''' saves and the history lookup use the stored job's customer.
    ''' </summary>
    Sub loadJStoTextBox(ByVal js As clsOptoJobSheet.optoJobSheet, ByVal js_prev As clsOptoJobSheet.optoJobSheet_ext, ByVal js_pres As clsOptoJobSheet.optoJobSheet_ext)
        txtJobNo.Text = js.jobno
        txtPrefix.Text = js.jobprefix
        txtReceiptNo.Tag = js.refuuid
        ' Only the uuid is stored on the sheet, so the visible receipt number is looked up from it
        ' each time a job is loaded.
        txtReceiptNo.Text = runningReceipt3x.getReceiptNo(js.refuuid)

        txtCustomerName.Text = contact_dll.getComName(js.customeruuid)
        customerName = txtCustomerName.Text
        txtCustomerName.Tag = js.customeruuid
        customeruuid = txtCustomerName.Tag

        dtpJobDate.Value = js.jobdate
        ' Only a stored 1 checks the box; any other value leaves it unchecked.
        If js.opto_print = 1 Then chkPrintInfo.Checked = True Else chkPrintInfo.Checked = False
        txtRSPH.Text = js.R_SPH
        txtRCYL.Text = js.R_CYL
        txtRAX.Text = js.R_AX
        txtRADD.Text = js.R_ADD
        txtRVA.Text = js.R_VA
        txtRADDVA.Text = js.R_ADD_VA

        txtLSPH.Text = js.L_SPH
        txtLCYL.Text = js.L_CYL
        txtLAX.Text = js.L_AX
        txtLADD.Text = js.L_ADD
        txtLVA.Text = js.L_VA
        txtLADDVA.Text = js.L_ADD_VA

        txtRSegHT.Text = js.R_SEG_HT
        txtLSegHT.Text = js.L_SEG_HT
        txtNPD.Text = js.N_PD
        txtRPD.Text = js.R_PD
        txtLPD.Text = js.L_PD
        txtROCHT.Text = js.R_OC_HT
        txtLOCHT.Text = js.L_OC_HT
        txtRBC.Text = js.R_BC
        txtLBC.Text = js.L_BC
        txtRDIA.Text = js.R_DIA
        txtLDIA.Text = js.L_DIA

        cboType.Text = js.lens_type
        txtFrame.Text = js.frame
        txtLenses.Text = js.lenses
        txtRemark.Text = js.remark
        txtHistory.Text = js.history

        'optojobsheet_photo
        optoJobSheetProp = New clsOptoJobSheetProperties
        ' This rebinds the grid to a new properties object, as clear does, so photos from an
        ' earlier job cannot carry over.
        Me.pgcOptoJobSheetImg.SelectedObject = optoJobSheetProp
        optoJobSheetProp.jobuuid = js.jobuuid
        optoJobSheetProp.jobNo = js.jobno

        ' Photos are read from a folder per job number: for job number J0012, slot files are
        ' looked up as generalImgPath\jobsheet\J0012\<name>.
        Dim fpath As String = generalImgPath & "\jobsheet\" & js.jobno
        ' And does not short-circuit, so File.Exists also runs for an empty name. That path ends
        ' in a backslash and names a folder, which File.Exists reports as missing, so the
        ' placeholder branch is taken.
        If js.photo1 <> "" And File.Exists(fpath & "\" & js.photo1) Then
            optoJobSheetProp.photoName1 = js.photo1
            ' Reading the bytes into a MemoryStream, rather than using Image.FromFile, leaves the
            ' file on disk unlocked while the image is shown.
            Dim bmp1 = Image.FromStream(New MemoryStream(File.ReadAllBytes(fpath & "\" & js.photo1)))
            optoJobSheetProp.photo1 = bmp1
        Else
            ' The stored name is kept even when the file is missing, so a later save writes the
            ' same name back instead of blanking it.
            optoJobSheetProp.photoName1 = js.photo1
            optoJobSheetProp.photo1 = My.Resources.noPhoto
        End If
        ' An empty new path marks the slot as holding what is already stored, with nothing pending
        ' to copy.
        optoJobSheetProp.photoNewPath1 = ""
        ' The stored 1/0 print flag is assigned directly to the slot; populateJS turns it back
        ' into 1/0 by comparing it with True.
        optoJobSheetProp.photoPrint1 = js.photo1_print
        optoJobSheetProp.photoRemark1 = js.photo_remark1

        ' Slots two to six repeat slot one's rules: load from disk when the named file exists,
        ' otherwise show the placeholder but keep the name.
        If js.photo2 <> "" And File.Exists(fpath & "\" & js.photo2) Then
            optoJobSheetProp.photoName2 = js.photo2
            Dim bmp2 = Image.FromStream(New MemoryStream(File.ReadAllBytes(fpath & "\" & js.photo2)))
            optoJobSheetProp.photo2 = bmp2
        Else
            optoJobSheetProp.photoName2 = js.photo2
            optoJobSheetProp.photo2 = My.Resources.noPhoto
        End If
        optoJobSheetProp.photoNewPath2 = ""
        optoJobSheetProp.photoPrint2 = js.photo2_print
        optoJobSheetProp.photoRemark2 = js.photo_remark2

        If js.photo3 <> "" And File.Exists(fpath & "\" & js.photo3) Then
            optoJobSheetProp.photoName3 = js.photo3
            Dim bmp3 = Image.FromStream(New MemoryStream(File.ReadAllBytes(fpath & "\" & js.photo3)))
            optoJobSheetProp.photo3 = bmp3
        Else
            optoJobSheetProp.photoName3 = js.photo3
            optoJobSheetProp.photo3 = My.Resources.noPhoto
        End If
        optoJobSheetProp.photoNewPath3 = ""
        optoJobSheetProp.photoPrint3 = js.photo3_print
        optoJobSheetProp.photoRemark3 = js.photo_remark3

        If js.photo4 <> "" And File.Exists(fpath & "\" & js.photo4) Then
            optoJobSheetProp.photoName4 = js.photo4
            Dim bmp4 = Image.FromStream(New MemoryStream(File.ReadAllBytes(fpath & "\" & js.photo4)))
            optoJobSheetProp.photo4 = bmp4
        Else
            optoJobSheetProp.photoName4 = js.photo4
            optoJobSheetProp.photo4 = My.Resources.noPhoto
        End If
        optoJobSheetProp.photoNewPath4 = ""
        optoJobSheetProp.photoPrint4 = js.photo4_print
        optoJobSheetProp.photoRemark4 = js.photo_remark4

        If js.photo5 <> "" And File.Exists(fpath & "\" & js.photo5) Then
            optoJobSheetProp.photoName5 = js.photo5
            Dim bmp5 = Image.FromStream(New MemoryStream(File.ReadAllBytes(fpath & "\" & js.photo5)))
            optoJobSheetProp.photo5 = bmp5
        Else
            optoJobSheetProp.photoName5 = js.photo5
            optoJobSheetProp.photo5 = My.Resources.noPhoto
        End If
        optoJobSheetProp.photoNewPath5 = ""
        optoJobSheetProp.photoPrint5 = js.photo5_print
        optoJobSheetProp.photoRemark5 = js.photo_remark5

        If js.photo6 <> "" And File.Exists(fpath & "\" & js.photo6) Then
            optoJobSheetProp.photoName6 = js.photo6
            Dim bmp6 = Image.FromStream(New MemoryStream(File.ReadAllBytes(fpath & "\" & js.photo6)))
            optoJobSheetProp.photo6 = bmp6
        Else
            optoJobSheetProp.photoName6 = js.photo6
            optoJobSheetProp.photo6 = My.Resources.noPhoto
        End If
        optoJobSheetProp.photoNewPath6 = ""
        optoJobSheetProp.photoPrint6 = js.photo6_print
        optoJobSheetProp.photoRemark6 = js.photo_remark6
        ' The grid is refreshed after all six slots are filled, then layout is called with it, in
        ' the same order clear uses.
        Me.pgcOptoJobSheetImg.Refresh()
        optoJobSheetProp.layout(pgcOptoJobSheetImg)

        'optojobsheet_eye
        txtREye.Text = js.photo_eye_draw_R
        txtRemarkR.Text = js.photo_eye_draw_remark_R
        ' The old location is cleared first, so a drawing from an earlier job does not remain when
        ' the placeholder branch runs.
        pbREye.ImageLocation = ""
        ' The eye drawing is expected in the same per-job folder as the photos, built from the job
        ' number just placed in txtJobNo.
        If (File.Exists(generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & txtREye.Text)) Then
            pbREye.SizeMode = PictureBoxSizeMode.StretchImage
            ' Setting ImageLocation lets the PictureBox load the file itself. When the file is
            ' missing, the built-in eye image is shown instead, stretched in both cases.
            pbREye.ImageLocation = generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & js.photo_eye_draw_R
        Else
            pbREye.SizeMode = PictureBoxSizeMode.StretchImage
            pbREye.Image = My.Resources.eye
        End If

        ' As with the other flags, only a stored 1 turns printing on.
        If js.photo_eye_draw_print_R = 1 Then
            chkPrintREye.Checked = True
        Else
            chkPrintREye.Checked = False
        End If

        ' The left eye follows the same steps as the right: text, remark, file-or-placeholder
        ' image, then the print flag.
        txtLEye.Text = js.photo_eye_draw_L
        txtRemarkL.Text = js.photo_eye_draw_remark_L
        pbLEye.ImageLocation = ""
        If (File.Exists(generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & txtLEye.Text)) Then
            pbLEye.SizeMode = PictureBoxSizeMode.StretchImage
            pbLEye.ImageLocation = generalImgPath & "\jobsheet\" & txtJobNo.Text & "\" & js.photo_eye_draw_L

        Else
            pbLEye.SizeMode = PictureBoxSizeMode.StretchImage
            pbLEye.Image = My.Resources.eye
        End If

        If js.photo_eye_draw_print_L = 1 Then
            chkPrintLEye.Checked = True
        Else
            chkPrintLEye.Checked = False
        End If


        'optojobsheet_prev
        If js_prev.opto_print = 1 Then chkPrintInfoPrev.Checked = True Else chkPrintInfoPrev.Checked = False

        ' Previous-panel values come from the extension record loaded with the "previous" key. Its
        ' print box was set just above, where only a stored 1 checks it.
        txtRSPHPrev.Text = js_prev.R_SPH
        txtRCYLPrev.Text = js_prev.R_CYL
        txtRAXPrev.Text = js_prev.R_AX
        txtRADDPrev.Text = js_prev.R_ADD
        txtRVAPrev.Text = js_prev.R_VA
        txtRADDVAPrev.Text = js_prev.R_ADD_VA

        txtLSPHPrev.Text = js_prev.L_SPH
        txtLCYLPrev.Text = js_prev.L_CYL
        txtLAXPrev.Text = js_prev.L_AX
        txtLADDPrev.Text = js_prev.L_ADD
        txtLVAPrev.Text = js_prev.L_VA
        txtLADDVAPrev.Text = js_prev.L_ADD_VA

        txtRSegHTPrev.Text = js_prev.R_SEG_HT
        txtLSegHTPrev.Text = js_prev.L_SEG_HT
        txtNPDPrev.Text = js_prev.N_PD
        txtRPDPrev.Text = js_prev.R_PD
        txtLPDPrev.Text = js_prev.L_PD
        txtROCHTPrev.Text = js_prev.R_OC_HT
        txtLOCHTPrev.Text = js_prev.L_OC_HT
        txtRBCPrev.Text = js_prev.R_BC
        txtLBCPrev.Text = js_prev.L_BC
        txtRDIAPrev.Text = js_prev.R_DIA
        txtLDIAPrev.Text = js_prev.L_DIA

        cboTypePrev.Text = js_prev.lens_type


        'optojobsheet_pres
        If js_pres.opto_print = 1 Then chkPrintInfoPres.Checked = True Else chkPrintInfoPres.Checked = False

        ' Prescription-panel values come from the record loaded with the "prescription" key, under
        ' the same only-1-checks rule for its print box.
        txtRSPHPres.Text = js_pres.R_SPH
        txtRCYLPres.Text = js_pres.R_CYL
        txtRAXPres.Text = js_pres.R_AX
        txtRADDPres.Text = js_pres.R_ADD
        txtRVAPres.Text = js_pres.R_VA
        txtRADDVAPres.Text = js_pres.R_ADD_VA

        txtLSPHPres.Text = js_pres.L_SPH
        txtLCYLPres.Text = js_pres.L_CYL
        txtLAXPres.Text = js_pres.L_AX
        txtLADDPres.Text = js_pres.L_ADD
        txtLVAPres.Text = js_pres.L_VA
        txtLADDVAPres.Text = js_pres.L_ADD_VA

        txtRSegHTPres.Text = js_pres.R_SEG_HT
        txtLSegHTPres.Text = js_pres.L_SEG_HT
        txtNPDPres.Text = js_pres.N_PD
        txtRPDPres.Text = js_pres.R_PD
        txtLPDPres.Text = js_pres.L_PD
        txtROCHTPres.Text = js_pres.R_OC_HT
        txtLOCHTPres.Text = js_pres.L_OC_HT
        txtRBCPres.Text = js_pres.R_BC
        txtLBCPres.Text = js_pres.L_BC
        txtRDIAPres.Text = js_pres.R_DIA
        txtLDIAPres.Text = js_pres.L_DIA

        ' The lens type is placed as combo text, so a stored value not in the combo's list still
        ' shows as typed.
        cboTypePres.Text = js_pres.lens_type

    End Sub

End Class
