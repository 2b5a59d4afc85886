' Edits one workshop vehicle record. On load the form fills its lookups, then shows either an
' existing vehicle or blank fields, and it saves, updates or deletes the record through
' clsVehicle. Up to ten photos per vehicle sit in a folder named after the vehicle id under
' generalImgPath\workshop. They pass through a clsVehicleProperties object shown in pgcVehicleImg,
' where each slot holds a stored file name, a newly picked source path and the image on screen.
' Each time its tab is entered, the form reloads the vehicle's service records (editable and
' written back in one batch), its job sheets or its sales receipts. selectedVehicleuuid ties all
' of this together and must be set before the form loads.
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraExport
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraPrinting

Public Class frmVehicleNew
    ''' <summary>
    ''' Id of the vehicle being edited; an empty string means a new vehicle. Load reads it, so a
    ''' caller sets it before showing the form. After a successful save it holds the new id, so the
    ''' caller can read it once the form has closed. It also names the photo folder and filters each
    ''' tab query.
    ''' </summary>
    Public selectedVehicleuuid As String = ""
    ''' <summary>
    ''' Passed to pos_cls.populateContacttoCbo, together with the contact lookup and its view, each
    ''' time the contact list is filled.
    ''' </summary>
    Public populatingContact As Boolean = False
    ''' <summary>
    ''' Property object bound to pgcVehicleImg. populateVehicleToTextbox and clearAll replace it,
    ''' and the download handler reassigns it from the grid.
    ''' </summary>
    Public vehicleProp As clsVehicleProperties

    Private Sub frmVehicle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Follows the shared top-most setting instead of a fixed value.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        'populate contact
        pos_cls.populateContacttoCbo(populatingContact, leContacts, GridLookUpEdit1View)

        ' The contact lookup and the combos are filled before a vehicle is loaded, so the values
        ' that populateVehicleToTextbox sets have lists to match against.
        Dim c As New clsVehicle
        c.populateVehicleColorCbo(cboColor)
        c.populateVehicleMakerCbo(cboMaker)
        c.populateVehicleModelCbo(cboModel)
        ' A non-empty id loads that vehicle and shows its reg no as the window title. Otherwise
        ' clearAll binds a fresh, empty photo object, which populateVehicle reads on save.
        If Not selectedVehicleuuid = "" Then
            Dim v As New clsVehicle.vehicle
            v = c.getVehicle(selectedVehicleuuid)
            Me.Text = v.regno
            populateVehicleToTextbox(v)

        Else
            clearAll()

        End If
    End Sub

    ''' <summary>
    ''' Creates a new vehicle. The reg no must not exist yet. Only after the record is written are
    ''' newly picked photos copied into the folder named by the returned id.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click
        Dim v As New clsVehicle
        ' Any existing vehicle with the same reg no blocks the save; unlike the update handler,
        ' there is no allowance for the form's own id.
        If Not v.checkVehicleRegNoUnique(txtRegNo.Text) Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Reg. no./Plate no. existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim vhc As New clsVehicle.vehicle
        vhc = populateVehicle()
        ' save returns the new vehicle id, or an empty string on failure, and the check below
        ' relies on that.
        Dim vid As String = v.save(vhc)
        If Not vid = "" Then
            'successful
            MsgBox("Vehicle saved")
            'Copy Image to new path
            Dim vp As New clsVehicleProperties
            ' Reads the photo object back from the grid rather than the vehicleProp field; both
            ' refer to the same object once populateVehicleToTextbox or clearAll has run.
            vp = pgcVehicleImg.SelectedObject
            ' A slot is copied only when a new source path was picked and that file exists. Slots
            ' that still hold a stored photo have an empty path, because loading and clearing
            ' reset it. An exception in any copy skips the remaining slots, and the form still
            ' closes as saved.
            Try
                If Not vp.photoNewPath1.ToString = "" And IO.File.Exists(vp.photoNewPath1.ToString) Then
                    ' Later loads look for the folder path plus photoNameN, so this copy is found
                    ' only if it ends up under the name populateVehicle wrote to the record.
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath1.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath2.ToString = "" And IO.File.Exists(vp.photoNewPath2.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath2.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath3.ToString = "" And IO.File.Exists(vp.photoNewPath3.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath3.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath4.ToString = "" And IO.File.Exists(vp.photoNewPath4.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath4.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath5.ToString = "" And IO.File.Exists(vp.photoNewPath5.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath5.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath6.ToString = "" And IO.File.Exists(vp.photoNewPath6.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath6.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath7.ToString = "" And IO.File.Exists(vp.photoNewPath7.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath7.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath8.ToString = "" And IO.File.Exists(vp.photoNewPath8.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath8.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath9.ToString = "" And IO.File.Exists(vp.photoNewPath9.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath9.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
                If Not vp.photoNewPath10.ToString = "" And IO.File.Exists(vp.photoNewPath10.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath10.ToString, 0, generalImgPath + "\workshop\" + vid)
                End If
            Catch ex As Exception

            End Try

            ' Stores the new id before closing, so the caller can pick up the created vehicle from
            ' this field.
            selectedVehicleuuid = vid
            Me.Close()
        Else
            MsgBox("Vehicle save failed")
        End If
    End Sub

    ''' <summary>
    ''' Builds the record from the controls without touching the database; both save and update use
    ''' it. vhcuuid stays empty for a new vehicle.
    ''' </summary>
    Private Function populateVehicle() As clsVehicle.vehicle
        Dim vhc As New clsVehicle.vehicle
        vhc.vhcuuid = selectedVehicleuuid
        vhc.regno = txtRegNo.Text
        vhc.customeruuid = leContacts.EditValue
        ' A typed value wins over the combo. For example, txtModel "X" with cboModel "Y" gives
        ' "X", and an empty txtModel gives "Y". Maker and color follow the same rule.
        vhc.model = If(Not txtModel.Text = "", txtModel.Text, cboModel.Text)
        vhc.maker = If(Not txtMaker.Text = "", txtMaker.Text, cboMaker.Text)
        ' Val reads the leading number and ignores the rest, so "12500km" gives 12500 and an empty
        ' box gives 0. The two prices below behave the same way.
        vhc.mileage = Val(txtMileage.Text)
        vhc.color = If(Not txtColor.Text = "", txtColor.Text, cboColor.Text)
        vhc.vin = txtVehicleVIN.Text
        vhc.engine_no = txtEngineNo.Text
        vhc.chassis_no = txtChassisNo.Text
        ' Road tax expiry always comes from the date picker, which clearAll does not reset, so a
        ' new vehicle gets whatever date the picker currently shows.
        vhc.road_tax_expiry = dtpRoadTaxExpiry.Value
        vhc.remark = txtRemark.Text
        vhc.buyingprice = Val(txtBuyingPrice.Text)
        vhc.sellingprice = Val(txtSellingPrice.Text)
        Dim vp As New clsVehicleProperties
        ' Photo names come from the bound property object, so clearAll or populateVehicleToTextbox
        ' must have bound one before this runs.
        vp = pgcVehicleImg.SelectedObject
        vhc.photo1 = vp.photoName1.ToString
        vhc.photo2 = vp.photoName2.ToString
        vhc.photo3 = vp.photoName3.ToString
        vhc.photo4 = vp.photoName4.ToString
        vhc.photo5 = vp.photoName5.ToString
        vhc.photo6 = vp.photoName6.ToString
        vhc.photo7 = vp.photoName7.ToString
        vhc.photo8 = vp.photoName8.ToString
        vhc.photo9 = vp.photoName9.ToString
        vhc.photo10 = vp.photoName10.ToString
        Return vhc
    End Function

    ''' <summary>
    ''' Shows a loaded vehicle. It binds a fresh photo object to the grid first, fills the controls,
    ''' then fills all ten photo slots from the vehicle's folder, and finally refreshes and lays out
    ''' the grid.
    ''' </summary>
    Private Sub populateVehicleToTextbox(ByVal v As clsVehicle.vehicle)
        vehicleProp = New clsVehicleProperties
        Dim path As String
        Dim c As New clsVehicle
        pgcVehicleImg.SelectedObject = vehicleProp
        txtRegNo.Text = v.regno
        leContacts.EditValue = v.customeruuid
        cboModel.Text = v.model
        cboMaker.Text = v.maker
        txtMileage.Text = v.mileage
        ' Color is set through SelectedValue, while maker and model are set through Text.
        cboColor.SelectedValue = v.color
        txtVehicleVIN.Text = v.vin
        txtEngineNo.Text = v.engine_no
        dtpRoadTaxExpiry.Value = v.road_tax_expiry
        txtRemark.Text = v.remark
        txtBuyingPrice.Text = v.buyingprice
        txtSellingPrice.Text = v.sellingprice
        txtChassisNo.Text = v.chassis_no
        vehicleProp.vehicleuuid = v.vhcuuid
        ' The folder is named from selectedVehicleuuid, not v.vhcuuid; the two match when Load
        ' calls this with the same id.
        path = generalImgPath + "\workshop\" + selectedVehicleuuid
        ' A slot shows the stored image only when it has a name and the file is on disk. Otherwise
        ' the placeholder is shown, but the name is kept, so a later save writes it back and
        ' download can fetch it by that name.
        If Not v.photo1 = "" And IO.File.Exists(path + "\" + v.photo1) Then
            vehicleProp.photoName1 = v.photo1
            Dim i As Image
            ' The bytes are read into a MemoryStream, so the image does not keep the file open and
            ' the file can later be overwritten by a download or a new copy.
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo1)))
            vehicleProp.photo1 = i
        Else
            vehicleProp.photoName1 = v.photo1
            vehicleProp.photo1 = My.Resources.noPhoto
        End If
        ' An empty new path marks the slot as unchanged, so save and update copy nothing for it
        ' unless a new file is picked.
        vehicleProp.photoNewPath1 = ""

        If Not v.photo2 = "" And IO.File.Exists(path + "\" + v.photo2) Then
            vehicleProp.photoName2 = v.photo2
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo2)))
            vehicleProp.photo2 = i
        Else
            vehicleProp.photoName2 = v.photo2
            vehicleProp.photo2 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath2 = ""
        If Not v.photo3 = "" And IO.File.Exists(path + "\" + v.photo3) Then
            vehicleProp.photoName3 = v.photo3
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo3)))
            vehicleProp.photo3 = i
        Else
            vehicleProp.photoName3 = v.photo3
            vehicleProp.photo3 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath3 = ""
        If Not v.photo4 = "" And IO.File.Exists(path + "\" + v.photo4) Then
            vehicleProp.photoName4 = v.photo4
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo4)))
            vehicleProp.photo4 = i
        Else
            vehicleProp.photoName4 = v.photo4
            vehicleProp.photo4 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath4 = ""
        If Not v.photo5 = "" And IO.File.Exists(path + "\" + v.photo5) Then
            vehicleProp.photoName5 = v.photo5
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo5)))
            vehicleProp.photo5 = i
        Else
            vehicleProp.photoName5 = v.photo5
            vehicleProp.photo5 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath5 = ""
        If Not v.photo6 = "" And IO.File.Exists(path + "\" + v.photo6) Then
            vehicleProp.photoName6 = v.photo6
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo6)))
            vehicleProp.photo6 = i
        Else
            vehicleProp.photoName6 = v.photo6
            vehicleProp.photo6 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath6 = ""
        If Not v.photo7 = "" And IO.File.Exists(path + "\" + v.photo7) Then
            vehicleProp.photoName7 = v.photo7
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo7)))
            vehicleProp.photo7 = i
        Else
            vehicleProp.photoName7 = v.photo7
            vehicleProp.photo7 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath7 = ""
        If Not v.photo8 = "" And IO.File.Exists(path + "\" + v.photo8) Then
            vehicleProp.photoName8 = v.photo8
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo8)))
            vehicleProp.photo8 = i
        Else
            vehicleProp.photoName8 = v.photo8
            vehicleProp.photo8 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath8 = ""
        If Not v.photo9 = "" And IO.File.Exists(path + "\" + v.photo9) Then
            vehicleProp.photoName9 = v.photo9
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo9)))
            vehicleProp.photo9 = i
        Else
            vehicleProp.photoName9 = v.photo9
            vehicleProp.photo9 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath9 = ""
        If Not v.photo10 = "" And IO.File.Exists(path + "\" + v.photo10) Then
            vehicleProp.photoName10 = v.photo10
            Dim i As Image
            i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path + "\" + v.photo10)))
            vehicleProp.photo10 = i
        Else
            vehicleProp.photoName10 = v.photo10
            vehicleProp.photo10 = My.Resources.noPhoto
        End If
        vehicleProp.photoNewPath10 = ""
        ' Same closing order as clearAll and download: refresh the grid, then hand it to
        ' vehicleProp.layout.
        pgcVehicleImg.Refresh()
        vehicleProp.layout(pgcVehicleImg)

    End Sub

    ''' <summary>
    ''' Updates the loaded vehicle, building the record and copying photos the same way as save. The
    ''' duplicate check, however, allows the vehicle to keep its own reg no.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim v As New clsVehicle
        ' Blocks only when the reg no maps to another vehicle and is not unique. For example,
        ' keeping the same reg no makes getVehicleuuidFromRegNo return selectedVehicleuuid, so the
        ' first test is False and the update goes ahead. VB's And evaluates both tests, so both
        ' queries always run.
        If Not v.getVehicleuuidFromRegNo(txtRegNo.Text) = selectedVehicleuuid And Not v.checkVehicleRegNoUnique(txtRegNo.Text) Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Reg. no./Plate no. existed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim vhc As New clsVehicle.vehicle
        vhc = populateVehicle()
        ' The third argument is True. The returned id names the folder that new photos are copied
        ' into, and an empty result means failure.
        Dim vhcuuid As String = v.update(selectedVehicleuuid, vhc, True)
        If Not vhcuuid = "" Then
            'successful
            MsgBox("Vehicle updated")
            'Copy Image to new path
            Dim vp As New clsVehicleProperties
            vp = pgcVehicleImg.SelectedObject
            ' Same copy rules as save: only slots with a picked, existing source file are copied,
            ' and an exception skips the rest.
            Try
                If Not vp.photoNewPath1.ToString = "" And IO.File.Exists(vp.photoNewPath1.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath1.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath2.ToString = "" And IO.File.Exists(vp.photoNewPath2.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath2.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath3.ToString = "" And IO.File.Exists(vp.photoNewPath3.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath3.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath4.ToString = "" And IO.File.Exists(vp.photoNewPath4.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath4.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath5.ToString = "" And IO.File.Exists(vp.photoNewPath5.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath5.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath6.ToString = "" And IO.File.Exists(vp.photoNewPath6.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath6.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath7.ToString = "" And IO.File.Exists(vp.photoNewPath7.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath7.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath8.ToString = "" And IO.File.Exists(vp.photoNewPath8.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath8.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath9.ToString = "" And IO.File.Exists(vp.photoNewPath9.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath9.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
                If Not vp.photoNewPath10.ToString = "" And IO.File.Exists(vp.photoNewPath10.ToString) Then
                    inventory3x_cls.copyPhotoToPOS(vp.photoNewPath10.ToString, 0, generalImgPath + "\workshop\" + vhcuuid)
                End If
            Catch ex As Exception

            End Try

            ' Unlike save, this does not reassign selectedVehicleuuid, which already holds the
            ' vehicle's id.
            Me.Close()
        Else
            MsgBox("Vehicle update failed")
        End If
    End Sub

    ''' <summary>
    ''' Resets the form for a new vehicle. It binds a fresh photo object with every slot empty and
    ''' showing the placeholder, and blanks the text boxes. The combos, the road tax date and
    ''' selectedVehicleuuid keep their values.
    ''' </summary>
    Private Sub clearAll()
        vehicleProp = New clsVehicleProperties
        ' The object is bound before its slots are filled; the Refresh at the end makes the grid
        ' show the new values.
        pgcVehicleImg.SelectedObject = vehicleProp
        txtRegNo.Text = ""
        leContacts.EditValue = ""
        txtModel.Text = ""
        txtMaker.Text = ""
        txtMileage.Text = ""
        txtColor.Text = ""
        txtRemark.Text = ""
        txtBuyingPrice.Text = ""
        txtSellingPrice.Text = ""
        txtVehicleVIN.Text = ""
        txtChassisNo.Text = ""
        txtEngineNo.Text = ""
        vehicleProp.vehicleuuid = ""
        vehicleProp.photoName1 = ""
        vehicleProp.photoNewPath1 = ""
        vehicleProp.photo1 = My.Resources.noPhoto

        vehicleProp.photoName2 = ""
        vehicleProp.photoNewPath2 = ""
        vehicleProp.photo2 = My.Resources.noPhoto

        vehicleProp.photoName3 = ""
        vehicleProp.photoNewPath3 = ""
        vehicleProp.photo3 = My.Resources.noPhoto

        vehicleProp.photoName4 = ""
        vehicleProp.photoNewPath4 = ""
        vehicleProp.photo4 = My.Resources.noPhoto

        vehicleProp.photoName5 = ""
        vehicleProp.photoNewPath5 = ""
        vehicleProp.photo5 = My.Resources.noPhoto

        vehicleProp.photoName6 = ""
        vehicleProp.photoNewPath6 = ""
        vehicleProp.photo6 = My.Resources.noPhoto

        vehicleProp.photoName7 = ""
        vehicleProp.photoNewPath7 = ""
        vehicleProp.photo7 = My.Resources.noPhoto

        vehicleProp.photoName8 = ""
        vehicleProp.photoNewPath8 = ""
        vehicleProp.photo8 = My.Resources.noPhoto


        vehicleProp.photoName9 = ""
        vehicleProp.photoNewPath9 = ""
        vehicleProp.photo9 = My.Resources.noPhoto


        vehicleProp.photoName10 = ""
        vehicleProp.photoNewPath10 = ""
        vehicleProp.photo10 = My.Resources.noPhoto

        pgcVehicleImg.Refresh()
        vehicleProp.layout(pgcVehicleImg)

    End Sub

    ''' <summary>
    ''' Sends each stored photo of a saved vehicle to the remote upload endpoint. Nothing happens
    ''' for a new vehicle, and a failed connectivity check shows a message instead.
    ''' </summary>
    Private Sub tsBtnUploadImg_Click(sender As Object, e As EventArgs) Handles tsBtnUploadImg.Click
        'upload image
        'only if there is selected uuid
        If Not selectedVehicleuuid = "" Then

            If generalFile.checkInternet Then
                Dim path As String
                path = generalImgPath + "\workshop\" + selectedVehicleuuid
                Dim vpp As New clsVehicleProperties
                vpp = pgcVehicleImg.SelectedObject

                ' For a slot with an empty name, the test is on the folder path plus a trailing
                ' backslash. File.Exists returns False for a directory, so empty slots are
                ' skipped, as are names whose file is not on disk.
                If IO.File.Exists(path + "\" + vpp.photoName1.ToString) Then
                    ' varWELSALIXLink is joined straight to "API/...", so it must end with a
                    ' slash. The upload endpoint takes the vehicle id as itemuuid, while the
                    ' download endpoint takes it as vehicleuuid.
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName1.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName2.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName2.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName3.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName3.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName4.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName4.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName5.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName5.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName6.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName6.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName7.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName7.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName8.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName8.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName9.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName9.ToString)
                End If
                If IO.File.Exists(path + "\" + vpp.photoName10.ToString) Then
                    WELSALIX3x.SubmitFile(WELSALIXAdmin3x.varWELSALIXLink + "API/upload_file_workshop.php?itemuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey, path + "\" + vpp.photoName10.ToString)
                End If
                ' Shown after all ten checks, whatever the individual uploads did.
                MsgBox("Image Uploaded")
            Else
                MsgBox("No Internet Connection")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets through digits 0 to 9 (codes 48 to 57) and any code up to 8, which includes backspace.
    ''' Everything else, including a decimal point or a minus sign, is dropped, so only whole
    ''' numbers can be typed.
    ''' </summary>
    Private Sub txtBuyingPrice_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtBuyingPrice.KeyPress
        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or Asc(e.KeyChar) <= 8 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as the buying price.
    ''' </summary>
    Private Sub txtSellingPrice_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSellingPrice.KeyPress
        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or Asc(e.KeyChar) <= 8 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the loaded vehicle after a Yes answer. On success deleteVehicle returns 1, and the
    ''' form then stays open with blank fields.
    ''' </summary>
    Private Sub tsBtnDelete_Click(sender As Object, e As EventArgs) Handles tsBtnDelete.Click
        Dim answer As MsgBoxResult
        answer = MsgBox("Are you sure to delete this vehicle?", MsgBoxStyle.YesNo, "Delete vehicle")
        If answer = MsgBoxResult.Yes Then
            ' The question is asked before checking for a loaded vehicle, so a new vehicle still
            ' gets the prompt, but nothing is deleted.
            If Not selectedVehicleuuid = "" Then
                Dim v As New clsVehicle
                If v.deleteVehicle(selectedVehicleuuid) = 1 Then
                    MsgBox("Vehicle successfully deleted")
                    clearAll()
                Else
                    MsgBox("Vehicle delete failed")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches each named photo of a saved vehicle from the remote download endpoint into the
    ''' vehicle's folder and shows it. Only the images change; names and new paths stay, so a
    ''' following save copies nothing extra.
    ''' </summary>
    Private Sub tsBtnDownloadImg_Click(sender As Object, e As EventArgs) Handles tsBtnDownloadImg.Click
        'Download image

        If Not selectedVehicleuuid = "" Then
            ' One connectivity check covers all ten downloads.
            If generalFile.checkInternet Then
                Dim path As String
                path = generalImgPath + "\workshop\" + selectedVehicleuuid
                ' Uses the object bound to the grid, so the slots on screen are the ones updated.
                vehicleProp = pgcVehicleImg.SelectedObject

                If Not vehicleProp.photoName1 = "" Then

                    ' download_file receives the URL, the file name, the local folder and True.
                    ' Its return value is used as the path of the saved file, which is read back
                    ' below.
                    Dim pic1 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName1, vehicleProp.photoName1, path, True)
                    Dim i As Image
                    ' Read through a MemoryStream, as when loading, so the downloaded file is not
                    ' kept open.
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic1)))
                    vehicleProp.photo1 = i

                End If
                If Not vehicleProp.photoName2 = "" Then
                    Dim pic2 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName2, vehicleProp.photoName2, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic2)))
                    vehicleProp.photo2 = i
                End If
                If Not vehicleProp.photoName3 = "" Then

                    Dim pic3 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName3, vehicleProp.photoName3, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic3)))
                    vehicleProp.photo3 = i
                End If
                If Not vehicleProp.photoName4 = "" Then
                    Dim pic4 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName4, vehicleProp.photoName4, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic4)))
                    vehicleProp.photo4 = i
                End If
                If Not vehicleProp.photoName5 = "" Then
                    Dim pic5 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName5, vehicleProp.photoName5, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic5)))
                    vehicleProp.photo5 = i
                End If
                If Not vehicleProp.photoName6 = "" Then
                    Dim pic6 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName6, vehicleProp.photoName6, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic6)))
                    vehicleProp.photo6 = i
                End If
                If Not vehicleProp.photoName7 = "" Then
                    Dim pic7 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName7, vehicleProp.photoName7, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic7)))
                    vehicleProp.photo7 = i
                End If
                If Not vehicleProp.photoName8 = "" Then
                    Dim pic8 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName8, vehicleProp.photoName8, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic8)))
                    vehicleProp.photo8 = i
                End If
                If Not vehicleProp.photoName9 = "" Then
                    Dim pic9 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName9, vehicleProp.photoName9, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic9)))
                    vehicleProp.photo9 = i
                End If
                If Not vehicleProp.photoName10 = "" Then
                    Dim pic10 = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink + "API/download_file_workshop.php?vehicleuuid=" + selectedVehicleuuid + "&key=" + WELSALIXAdmin3x.varAPIKey + "&pic=" + vehicleProp.photoName10, vehicleProp.photoName10, path, True)
                    Dim i As Image
                    i = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pic10)))
                    vehicleProp.photo10 = i
                End If
                ' Refresh and layout run once, after all slots have been processed.
                pgcVehicleImg.Refresh()
                vehicleProp.layout(pgcVehicleImg)
            Else
                MsgBox("No Internet Connection")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the customer search with the current contact filled in, then takes whatever customer
    ''' id the dialog holds when it closes.
    ''' </summary>
    Private Sub btnContacts_Click(sender As Object, e As EventArgs) Handles btnContacts.Click
        If leContacts.EditValue <> "" Then
            frmSearchCustomer3x.customeruuid = leContacts.EditValue
            frmSearchCustomer3x.customername = leContacts.Text

        End If
        frmSearchCustomer3x.ShowDialog()
        ' If a contact was created in the dialog, the list is refilled before the id is assigned,
        ' so the lookup can find the new contact.
        If frmSearchCustomer3x.newClicked Then
            pos_cls.populateContacttoCbo(populatingContact, leContacts, GridLookUpEdit1View)
        End If
        ' Assigned on every close, so the dialog's customeruuid decides the contact even if the
        ' user only looked.
        leContacts.EditValue = frmSearchCustomer3x.customeruuid
    End Sub

    ''' <summary>
    ''' Writes the service record grid back to vehicle_service_record in one call. First every row
    ''' is stamped: rows without an id are new and get create_date, the others get update_date, both
    ''' as yyyy-MM-dd HH:mm:ss text. whereTxt limits the sync to this vehicle and company, and
    ''' vehicle_serviceuuid is the key column.
    ''' </summary>
    Private Sub syncServiceHist()
        Dim cmd = getCmd()
        Dim whereTxt As New Dictionary(Of String, String)
        whereTxt.Add("vehicleuuid", selectedVehicleuuid)
        whereTxt.Add("companyid", WELSALIX3x.companyid)
        ' The table comes straight from the grid's DataSource, which tpServiceRecords_Enter sets,
        ' so the tab must have been entered before this runs.
        Dim dt = CType(gcVehicleServiceRecord.DataSource, DataTable)
        ' Loops over the view's row handles 0 to RowCount - 1 and stamps each row, whether or not
        ' it was changed.
        For rowHandle = 0 To gvVehicleServiceRecord.RowCount - 1
            Dim dr As DataRow
            dr = gvVehicleServiceRecord.GetDataRow(rowHandle)
            ' A DBNull id means the row was added in the grid and has not been stored yet.
            If IsDBNull(dr("vehicle_serviceuuid")) Then
                dr("create_date") = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
            Else
                dr("update_date") = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
            End If
        Next
        ' Passes the table, its name, the command, the filter, the key column and True in one
        ' call.
        GenerateSQL.syncDatatable_database(dt, "vehicle_service_record", cmd, whereTxt, "vehicle_serviceuuid", True)

    End Sub

    ''' <summary>
    ''' Attached to the view's RowDeleting in tpServiceRecords_Enter. It removes the record from the
    ''' database at once instead of waiting for the Save button.
    ''' </summary>
    Public Sub RowDeletingServiceRec(ByVal sender As Object, ByVal e As DevExpress.Data.RowDeletedEventArgs)
        'delete from database
        Dim v As DataRowView = e.Row
        ' BuildDeleteSQL receives the underlying DataRow, its key column and -1. An empty result
        ' runs no command.
        Dim SQLstring = GenerateSQL.BuildDeleteSQL(v.Row, "vehicle_serviceuuid", -1)
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        If Not SQLstring = "" Then
            cmd.CommandText = SQLstring
            ' The connection is opened for this one statement and closed right after it.
            cmd.Connection.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the vehicle's service records, newest first, each time the tab is entered, so
    ''' unsaved grid edits are replaced by stored data. Rows whose offline value is 3 are left out.
    ''' </summary>
    Private Sub tpServiceRecords_Enter(sender As Object, e As EventArgs) Handles tpServiceRecords.Enter
        Dim sql As String
        sql = "SELECT vehicle_serviceuuid, vehicleuuid, remark, photo, companyid, create_date, update_date, adminuuid1, adminuuid2, adminuuid3 FROM vehicle_service_record where vehicleuuid = @vehicleuuid and (offline != '3' or offline is null) order by create_date desc"
        Dim adp = getAdp(sql)
        ' The id goes in as a parameter instead of being joined into the SQL text.
        adp.SelectCommand.Parameters.AddWithValue("@vehicleuuid", selectedVehicleuuid)
        Dim tableUsers As New DataTable
        adp.Fill(tableUsers)
        tableUsers.TableName = "vehicle_service_record"
        Me.gcVehicleServiceRecord.UseEmbeddedNavigator = True
        Me.gcVehicleServiceRecord.DataSource = tableUsers
        gcVehicleServiceRecord.RefreshDataSource()

        With gvVehicleServiceRecord
            ' Editing follows the check box, while row deletion through the view options stays
            ' off.
            .OptionsBehavior.Editable = (chkEditSR.Checked)
            .OptionsBehavior.AllowDeleteRows = False
            .ViewCaption = "Vehicle Service Records"
            .OptionsView.ShowViewCaption = True
            .OptionsView.ShowGroupPanel = True

            ' Removing before adding keeps one subscription however often the tab is entered;
            ' without it, each entry would add another delete call per row.
            RemoveHandler .RowDeleting, AddressOf RowDeletingServiceRec
            AddHandler .RowDeleting, AddressOf RowDeletingServiceRec
        End With

        Dim ds As DataTable
        Dim sqlst As String
        ds = New DataTable
        ' Employee list: admins of the current company, excluding offline 3, sorted by username.
        sqlst = "Select adminuuid, username From admin where company_id=@companyid and offline!=3 order by username"
        Dim ad = getAdp(sqlst)
        ad.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        ad.Fill(ds)


        ' One lookup serves all three employee columns. It shows the username while the grid
        ' stores adminuuid.
        Dim lue1 As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit

        lue1.DataSource = ds
        lue1.DisplayMember = "username"
        lue1.ValueMember = "adminuuid"
        lue1.NullText = ""
        lue1.PopulateColumns()
        Dim col As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        ' Only the username column shows in the drop-down.
        For Each col In lue1.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "username"
                    col.Visible = True
                    col.Caption = "UserName"

                Case "adminuuid"
                    col.Visible = False
                    col.Caption = "adminuuid"

            End Select
        Next

        ' The memo editor with automatic height lets long remarks wrap within a row.
        Dim memoEdit As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        memoEdit.AutoHeight = True
        Dim cols As DevExpress.XtraGrid.Columns.GridColumn
        For Each cols In gvVehicleServiceRecord.Columns

            ' Every column is hidden and kept out of the customization form first; the cases below
            ' show a chosen few again.
            cols.Visible = False
            cols.OptionsColumn.ShowInCustomizationForm = False

            Select Case cols.FieldName
                Case "remark"
                    cols.Visible = True
                    cols.Caption = "Remark"
                    cols.Width = 300
                    gcVehicleServiceRecord.RepositoryItems.Add(memoEdit)
                    cols.ColumnEdit = memoEdit
                Case "create_date"
                    cols.Visible = True
                    cols.Caption = "Create Date"
                    cols.DisplayFormat.FormatString = "yyyy-MM-dd"
                    ' create_date is read-only here because syncServiceHist stamps it on new rows.
                    cols.OptionsColumn.AllowEdit = False
                Case "adminuuid1"
                    cols.Visible = True
                    cols.Caption = "Employee1"
                    ' The lookup is registered with the grid in this case only and reused by the
                    ' other two employee columns.
                    gcVehicleServiceRecord.RepositoryItems.Add(lue1)
                    cols.ColumnEdit = lue1
                Case "adminuuid2"
                    cols.Visible = True
                    cols.Caption = "Employee2"
                    cols.ColumnEdit = lue1
                Case "adminuuid3"
                    cols.Visible = True
                    cols.Caption = "Employee3"
                    cols.ColumnEdit = lue1
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Applies the check box at once; tpServiceRecords_Enter applies it again on each reload.
    ''' </summary>
    Private Sub chkEditSR_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditSR.CheckedChanged
        gvVehicleServiceRecord.OptionsBehavior.Editable = chkEditSR.Checked
    End Sub

    ''' <summary>
    ''' The message appears once syncServiceHist returns; an exception from it stops before the
    ''' message.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        syncServiceHist()
        MsgBox("Data saved.")
    End Sub

    ''' <summary>
    ''' A click selects the clicked row in addition to focusing it.
    ''' </summary>
    Private Sub gvVehicleServiceRecord_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles gvVehicleServiceRecord.RowClick
        gvVehicleServiceRecord.SelectRow(e.RowHandle)
    End Sub

    ''' <summary>
    ''' Fills the read-only job sheet grid for one vehicle, newest first, and turns the customer,
    ''' vehicle and admin id columns into lookups that show names. The parameter hides the field of
    ''' the same name; tJs_Enter passes that field.
    ''' </summary>
    Private Sub populateGV(ByVal selectedVehicleuuid As String)
        Dim cmd As SqlClient.SqlCommand
        ' Uses the command from DB.getlzcmd, while the other queries in the form use getAdp or
        ' getCmd.
        cmd = DB.getlzcmd
        cmd.CommandText = "select jobsheetuuid, jobsheetno, companyid, created_date, jobsheetdate, adminuuid, data, refuuid, customeruuid, imagefilename, vehicleuuid FROM jobsheet where vehicleuuid = @vehicleuuid ORDER BY created_date desc"
        cmd.Parameters.AddWithValue("@vehicleuuid", selectedVehicleuuid)
        cmd.Connection.Open()


        Dim sqlReader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim sqlDT As New DataTable
        ' The reader is drained into the table before the connection is closed, since a reader
        ' needs its connection open.
        sqlDT.Load(sqlReader)
        cmd.Connection.Close()
        gcJS.DataSource = sqlDT

        gvJS.OptionsBehavior.Editable = False
        ' PopulateColumns rebuilds the columns from the new table, so the settings below are
        ' applied again on every call.
        gvJS.PopulateColumns()


        Dim csql As String
        ' These customer, vehicle and admin lists exclude offline 3 but keep rows with a null
        ' offline value, and none is limited to one company.
        csql = "Select customeruuid, comname from customer where (offline!=3 or offline is null)"
        Dim CustomerTable As New DataTable
        Dim customerAdp = getAdp(csql)
        customerAdp.Fill(CustomerTable)
        CustomerTable.TableName = "customer"

        Dim customer As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        customer.DataSource = CustomerTable
        customer.DisplayMember = "comname"
        customer.ValueMember = "customeruuid"
        customer.PopulateColumns()
        customer.NullText = ""
        Dim col3 As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        For Each col3 In customer.Columns
            col3.Visible = False
            Select Case col3.FieldName
                Case "comname"
                    col3.Visible = True
                    col3.Caption = "Name"

                Case "customeruuid"
                    col3.Visible = False
                    col3.Caption = "customeruuid"

            End Select
        Next

        Dim sqlv As String
        sqlv = "Select vhcuuid, regno from vehicle where (offline!=3 or offline is null)"
        Dim VehicleTable As New DataTable
        Dim vehicleAdp = getAdp(sqlv)
        vehicleAdp.Fill(VehicleTable)
        VehicleTable.TableName = "vehicle"

        Dim vehicle As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        vehicle.DataSource = VehicleTable
        vehicle.DisplayMember = "regno"
        vehicle.ValueMember = "vhcuuid"
        vehicle.PopulateColumns()
        vehicle.NullText = ""

        Dim col4 As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        For Each col4 In vehicle.Columns
            col4.Visible = False
            Select Case col4.FieldName
                Case "regno"
                    col4.Visible = True
                    col4.Caption = "regno"

                Case "vhcuuid"
                    col4.Visible = False
                    col4.Caption = "vhcuuid"

            End Select
        Next

        Dim sql2 As String
        sql2 = "Select adminuuid, username from admin where (offline!=3 or offline is null)"
        Dim adminTable As New DataTable
        Dim adminAdp = getAdp(sql2)
        adminAdp.Fill(adminTable)
        adminTable.TableName = "admin"

        Dim admin As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        admin.DataSource = adminTable
        admin.DisplayMember = "username"
        admin.ValueMember = "adminuuid"
        admin.PopulateColumns()
        admin.NullText = ""

        Dim col2 As DevExpress.XtraEditors.Controls.LookUpColumnInfo

        For Each col2 In admin.Columns
            col2.Visible = False
            Select Case col2.FieldName
                Case "username"
                    col2.Visible = True
                    col2.Caption = "username"

                Case "adminuuid"
                    col2.Visible = False
                    col2.Caption = "adminuuid"

            End Select
        Next

        ' Every column is hidden first. The cases below show the job sheet number, admin,
        ' customer, date and the vehicle's reg no.
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        For Each col In gvJS.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "jobsheetno"
                    col.Visible = True
                    col.Caption = "JobSheet No"
                Case "adminuuid"
                    col.Visible = True
                    col.Caption = "Admin"
                    gcJS.RepositoryItems.Add(admin)
                    col.ColumnEdit = admin
                Case "customeruuid"
                    col.Visible = True
                    col.Caption = "Customer"
                    gcJS.RepositoryItems.Add(customer)
                    col.ColumnEdit = customer
                Case "created_date"
                    col.Visible = True
                    col.Caption = "Date"
                    col.DisplayFormat.FormatString = "yyyy-MM-dd"
                ' vehicleuuid is displayed as the reg no through the vehicle lookup.
                Case "vehicleuuid"
                    col.Visible = True
                    col.Caption = "Reg No"
                    gcJS.RepositoryItems.Add(vehicle)
                    col.ColumnEdit = vehicle
            End Select
        Next

    End Sub


    ''' <summary>
    ''' Job sheets are reloaded each time the tab is entered.
    ''' </summary>
    Private Sub tJs_Enter(sender As Object, e As EventArgs) Handles tJs.Enter
        populateGV(selectedVehicleuuid)
    End Sub

    ''' <summary>
    ''' Opens the focused job sheet in frmJobSheetForm, passing its id, data and image file name
    ''' through that form's fields before ShowDialog.
    ''' </summary>
    Private Sub btnViewJS_Click(sender As Object, e As EventArgs) Handles btnViewJS.Click


        ' Nothing happens when the grid is empty.
        If gvJS.RowCount > 0 Then
            Dim r As DataRow
            Dim jobsheetuuid As String
            Dim data As String
            Dim imgfilename As String
            r = gvJS.GetFocusedDataRow

            jobsheetuuid = r("jobsheetuuid")
            ' An empty id opens nothing.
            If Not jobsheetuuid = "" Then


                data = r("data")
                imgfilename = r("imagefilename")

                frmJobSheetForm.selectedjobsheetuuid = jobsheetuuid
                frmJobSheetForm.selectedjobsheetdata = data
                frmJobSheetForm.imagefilename = imgfilename
                frmJobSheetForm.ShowDialog()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the vehicle's sales from clsVehicle.showPos each time the tab is entered, binds the
    ''' table's DefaultView, then sets up the columns.
    ''' </summary>
    Private Sub tsSales_Enter(sender As Object, e As EventArgs) Handles tsSales.Enter
        Dim c As New clsVehicle
        Dim dt As DataTable = c.showPos(selectedVehicleuuid)
        gcPos.DataSource = dt.DefaultView
        gcPos.RefreshDataSource()
        gvPos.RefreshData()
        layoutPosNew()

    End Sub

    ''' <summary>
    ''' Looks up columns by name, so the table from showPos must contain posuuid, branchuuid,
    ''' transno, amount, transdate, custname, custcontact, status, installment and remark. The two
    ''' ids and installment are hidden.
    ''' </summary>
    Private Sub layoutPosNew()
        'arrange layout
        gcPos.Dock = DockStyle.Fill
        gvPos.Columns("posuuid").Width = 100
        gvPos.Columns("posuuid").Visible = False
        gvPos.Columns("posuuid").OptionsColumn.ShowInCustomizationForm = False
        gvPos.Columns("branchuuid").Width = 100
        gvPos.Columns("branchuuid").Visible = False
        gvPos.Columns("branchuuid").OptionsColumn.ShowInCustomizationForm = False
        gvPos.Columns("transno").Caption = "Receipt No."
        gvPos.Columns("transno").Width = 100
        ' The receipt number column cannot be moved.
        gvPos.Columns("transno").OptionsColumn.AllowMove = False
        gvPos.Columns("amount").Caption = "Amount"
        gvPos.Columns("amount").Width = 50
        gvPos.Columns("transdate").Caption = "Receipt Date"
        gvPos.Columns("transdate").Width = 120
        gvPos.Columns("custname").Caption = "Customer Name"
        gvPos.Columns("custname").Width = 100
        gvPos.Columns("custcontact").Caption = "Customer Contact"
        gvPos.Columns("custcontact").Width = 100
        gvPos.Columns("status").Caption = "Status"
        gvPos.Columns("status").Width = 100

        gvPos.Columns("installment").Width = 100
        gvPos.Columns("installment").Visible = False

        gvPos.Columns("remark").Caption = "Remark"
        gvPos.Columns("remark").Width = 100


    End Sub
End Class
